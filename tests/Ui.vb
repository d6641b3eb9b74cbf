Imports System.Data.SQLite
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's windows on one UI thread, as the program does, inside a working folder that
''' holds two account sets (Data/set1, Data/set2). Message boxes are answered with Answer and
''' their texts kept in Shown.
''' </summary>
Public NotInheritable Class Ui
    Public Shared ReadOnly Shown As New List(Of String)
    Public Shared Answer As DialogResult = DialogResult.Yes
    Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "apptests-" & Guid.NewGuid().ToString("N"))
    Private Shared host As Control

    Shared Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "Data", "set1", "报表"))
        Directory.CreateDirectory(Path.Combine(Folder, "Data", "set2"))
        File.WriteAllBytes(Path.Combine(Folder, "Data", "set1", "set1.000"), New Byte() {})
        Environment.CurrentDirectory = Folder
        Dim ready As New ManualResetEvent(False)
        Dim created As Control = Nothing
        Dim uiThread As New Thread(
            Sub()
                created = New Control()
                created.CreateControl()
                Dim answerer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler answerer.Tick, AddressOf AnswerDialogs
                answerer.Start()
                ' As the program's own handler does, an error left by a window's handler is shown.
                AddHandler Application.ThreadException, Sub(sender, e) Shown.Add(e.Exception.Message)
                ready.Set()
                Application.Run()
            End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.WaitOne()
        host = created
    End Sub

    Private Shared Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Shown.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.DialogResult = Answer
        Next
    End Sub

    ''' <summary>Runs the action on the UI thread; what it throws is thrown here.</summary>
    Public Shared Sub Run(action As Action)
        Dim failure As Exception = Nothing
        host.Invoke(New MethodInvoker(
            Sub()
                Try
                    action()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub))
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Runs SQL on a database of the working folder, creating the file if needed.</summary>
    Public Shared Sub Sql(database As String, ParamArray statements As String())
        Using connection As New SQLiteConnection("Data Source=" & Path.Combine(Folder, database))
            connection.Open()
            For Each statement In statements
                Using command As New SQLiteCommand(statement, connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Clicks a button as the user does. PerformClick would skip a window that has not taken focus
    ''' yet under Xvfb, so the button's own OnClick is raised.
    ''' </summary>
    Public Shared Sub Click(button As Button)
        Raise(button, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Raises a control's event through its protected On* method, as its input does.</summary>
    Public Shared Sub Raise(control As Control, method As String, args As EventArgs)
        Try
            control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(control, {args})
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
    End Sub

    Public Shared Function Scalar(database As String, query As String) As Object
        Using connection As New SQLiteConnection("Data Source=" & Path.Combine(Folder, database))
            connection.Open()
            Using command As New SQLiteCommand(query, connection)
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function
End Class

Friend Module Program
    ''' <summary>The program's default form instances (My.Forms).</summary>
    Friend ReadOnly Property App As My.MyProject.MyForms
        Get
            Return My.MyProject.Forms
        End Get
    End Property
End Module
