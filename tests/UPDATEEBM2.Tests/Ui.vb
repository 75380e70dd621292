Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite

' Runs the program's forms as a user would: on a thread of their own with a message loop, every
' message box or dialog answered in turn (OK when no answer is left) and its text kept.
Friend Module Ui
    Friend ReadOnly AppDir As String = UPDATEEBM2.My.MyProject.Application.Info.DirectoryPath

    ' The program's default forms, as its start and Module1 use them; each thread has its own.
    Friend ReadOnly Property Program As UPDATEEBM2.My.MyProject.MyForms
        Get
            Return UPDATEEBM2.My.MyProject.Forms
        End Get
    End Property

    Friend Function Run(ByVal action As Action, ByVal ParamArray answers() As String) As List(Of String)
        Dim messages As New List(Of String)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim waiting As New HashSet(Of Form)
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick,
                    Sub()
                        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                            If Not {"MessageBoxForm", "DialogForm"}.Contains(box.GetType().Name) OrElse Not box.Modal OrElse box.InvokeRequired Then Continue For
                            ' A box is answered on the tick after it shows, once its own loop runs.
                            If waiting.Add(box) Then Continue For
                            waiting.Remove(box)
                            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                            messages.Add(If(text Is Nothing, box.Text, CStr(text.GetValue(box))))
                            Dim answer As String = If(messages.Count <= answers.Length, answers(messages.Count - 1), "OK")
                            box.Controls.OfType(Of Button)().First(Function(b) b.Text = answer).PerformClick()
                        Next
                    End Sub
                timer.Start()
                Try
                    action()
                Catch ex As Exception
                    failure = ex
                End Try
                timer.Dispose()
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        If Not thread.Join(60000) Then Throw New TimeoutException("The form did not finish")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Return messages
    End Function

    ' Writes the steps to a script file as the program writes them, numbered from 1.
    Friend Sub WriteScript(ByVal path As String, ByVal ParamArray steps()() As String)
        Dim number As Integer = FreeFile()
        FileOpen(number, path, OpenMode.Random)
        For i As Integer = 0 To steps.Length - 1
            Dim record As New UPDATEEBM2.Module1.UpdateParameter With {.srno = i + 1, .Operation = steps(i)(0), .parameter1 = steps(i)(1), .parameter2 = steps(i)(2), .parameter3 = steps(i)(3)}
            FilePut(number, record, i + 1)
        Next
        FileClose(number)
    End Sub

    ' Reads back the records of a script file, one line each: "srno|Operation|p1|p2|p3".
    Friend Function ReadScript(ByVal path As String) As String()
        Dim lines As New List(Of String)
        Dim number As Integer = FreeFile()
        FileOpen(number, path, OpenMode.Random, OpenAccess.Read)
        Do While Not EOF(number)
            Dim record As UPDATEEBM2.Module1.UpdateParameter
            FileGet(number, record, lines.Count + 1)
            lines.Add(String.Join("|", record.srno, record.Operation, record.parameter1, record.parameter2, record.parameter3))
        Loop
        FileClose(number)
        Return lines.ToArray()
    End Function

    ' Raises a control's event as the control itself does, through its protected On... method.
    Friend Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal e As EventArgs)
        control.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

    Friend Function Items(ByVal list As ListBox) As String()
        Return list.Items.Cast(Of Object)().Select(Function(o) CStr(o)).ToArray()
    End Function

    Friend Sub MakeDatabase(ByVal path As String, ByVal ParamArray sql() As String)
        SqliteConnection.CreateFile(path)
        For Each statement As String In sql
            Query(path, statement)
        Next
    End Sub

    ' Runs the SQL on the database at path and returns the first column of the first row.
    Friend Function Query(ByVal path As String, ByVal sql As String) As Object
        Using connection As New SqliteConnection("Data Source=" & path)
            connection.Open()
            Using command As New SqliteCommand(sql, connection)
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function
End Module

' Paths beside the program (or absolute ones) that a test makes, removed when it ends.
Public MustInherit Class Scratch
    Implements IDisposable

    Private ReadOnly made As New List(Of String)

    Protected Function Make(ByVal name As String) As String
        Dim path As String = IO.Path.Combine(AppDir, name)
        If Not IO.Directory.Exists(path) Then made.Add(path)
        Return path
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each path As String In made.AsEnumerable().Reverse()
            If IO.File.Exists(path) Then IO.File.Delete(path)
            If IO.Directory.Exists(path) Then IO.Directory.Delete(path, True)
        Next
    End Sub
End Class
