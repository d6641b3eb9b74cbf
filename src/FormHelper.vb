Friend Module FormHelper

    ''' <summary>
    ''' Centres the window on the screen that holds it.
    ''' </summary>
    Friend Sub CenterForm(f As Form)
        Dim area As Rectangle = Screen.FromControl(f).WorkingArea
        f.Location = New Point(area.Left + (area.Width - f.Width) \ 2, area.Top + (area.Height - f.Height) \ 2)
    End Sub

End Module
