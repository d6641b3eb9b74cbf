Friend Module FormHelper

    ''' <summary>
    ''' Centres the window on the screen that holds it.
    ''' </summary>
    Friend Sub CenterForm(f As Form)
        Dim area As Rectangle = Screen.FromControl(f).WorkingArea
        f.Location = New Point(area.Left + (area.Width - f.Width) \ 2, area.Top + (area.Height - f.Height) \ 2)
    End Sub

    ''' <summary>
    ''' Sizes the window to the working area of its screen; the screens call this on loading,
    ''' before they maximise.
    ''' </summary>
    Friend Sub ConfigureFormSize(f As Form)
        f.Bounds = Screen.FromControl(f).WorkingArea
    End Sub

End Module

''' <summary>
''' The folder that 财务大事记 exports into: the working directory.
''' </summary>
Friend NotInheritable Class work_dir
    Friend Shared ReadOnly Property Path As String
        Get
            Return IO.Directory.GetCurrentDirectory() & "/"
        End Get
    End Property
End Class

Friend Module FormPlacement
    ''' <summary>The folder of the branches' member databases (注册会员), relative to the working directory.</summary>
    Friend Const Branch_Database_Path As String = "Branch"

    ''' <summary>
    ''' 设置窗体位置无标题: places the window over the working area of its screen, without a title bar.
    ''' </summary>
    Friend Sub 设置窗体位置无标题(f As Form)
        f.FormBorderStyle = FormBorderStyle.None
        FormHelper.ConfigureFormSize(f)
    End Sub
End Module
