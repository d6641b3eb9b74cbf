''' <summary>
''' Lets the user confirm a stored user name with a password, or remove that name from the saved
''' list. The names come from the comma-separated userNames setting and are reloaded into UserList
''' each time the form becomes visible. The remove button rewrites that setting from the items left
''' in the list. The confirm button compares the typed password with the decrypted stored one, then
''' asks AccountFilters whether that user's two table names exist before it opens the success form.
''' </summary>
Public Class UserManagementForm

    Private Sub ConfirmButton_Click(sender As Object, e As EventArgs) Handles ConfirmButton.Click

        Try

            ' With no selection, SelectedItem is Nothing, so ToString throws and the Catch shows
            ' the message.
            Dim tableName As String = "" + UserList.SelectedItem.ToString() + "资金表"
            Dim user As String = UserList.SelectedItem.ToString() + "的帐务表"

            Dim access密码 As String = StringCipher.Decrypt(My.Settings.s密码, "zzydsgs")
            Dim tbTM密码 As String = PasswordBox.Text.Trim()

            If PasswordBox.Text = String.Empty Then
                MsgBox("警告密码不能为空，请重新输入！")
                Return
            End If

            If access密码 <> tbTM密码 Then
                MsgBox("警告密码输出错误，请重新输入！")
                Return
            End If

            If AccountFilters.FileExistsIn(tableName, user) = False Then
                MsgBox("该帐户不存在，请仔细检查！")
                Return
            End If

            Me.Hide()
            My.Forms.deleteUserSuccess.Show()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub BackButton_Click(sender As Object, e As EventArgs) Handles BackButton.Click

        Me.Hide()
        My.Forms.MainForm.Show()

    End Sub

    Private Sub UserManagementForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        FormHelper.ConfigureFormSize(Me)

    End Sub

    Private Sub UserManagementForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        If Me.Visible = True Then
            ' Clearing first stops names being added again each time the form is reshown.
            Me.UserList.Items.Clear()
            Dim userNames As String = My.Settings.userNames
            ' An empty setting splits into one empty string, which is added as a blank entry.
            Dim arrayUserNames() As String = userNames.Split(","c)
            For Each item In arrayUserNames
                Me.UserList.Items.Add(item)
            Next
        End If

    End Sub

    Private Sub UserManagementForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Closing this form ends the whole process.
        Environment.Exit(0)

    End Sub

    Private Sub RemoveButton_Click(sender As Object, e As EventArgs) Handles RemoveButton.Click
        Try

            If Me.UserList.SelectedItem Is Nothing Then
                MsgBox("对不起，请勿重复点击！")
                Return
            End If

            ' The item is removed first so the join below leaves it out; remaining items "a" and
            ' "b" are saved as "a,b".
            Me.UserList.Items.Remove(Me.UserList.SelectedItem)

            Dim list As New List(Of String)
            For Each item In Me.UserList.Items
                list.Add(item)
            Next

            Dim usernames As String = String.Join(",", list)
            My.Settings.userNames = usernames
            My.Settings.Save()

            MsgBox("删除用户成功！")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
