Public Class frmNewUpdate
    ''' <summary>
    ''' Set to empty by ExecuteScriptFile when it finishes reading a script.
    ''' </summary>
    Dim varScriptErrorMsg As String
    ''' <summary>
    ''' Folder holding the databases to update; set on load, replaced by the folder picker, and used
    ''' to build every database and executable destination path.
    ''' </summary>
    Dim fldrpath As String

    ''' <summary>
    ''' Reads the script as a random-access file of UpdateParameter records, one record number at a
    ''' time from 1 until end of file, then returns True.
    ''' </summary>
    Private Function ExecuteScriptFile(ByVal varScriptPath As String) As Boolean
        Dim FSO As New Scripting.FileSystemObject

        Dim Row As UpdateParameter
        Dim varIndex As Short


        FreeFile()
        FileOpen(1, varScriptPath, OpenMode.Random)

        varIndex = 1
        Do While Not EOF(1)
            ' The record number selects which fixed-length record is read, so varIndex must
            ' advance once per pass.
            FileGet(1, Row, varIndex)

            If Row.Operation = "Create Table" Then
            End If

            varIndex = varIndex + 1
        Loop

        FileClose(1)
        varScriptErrorMsg = ""
        Return True
    End Function
   
    Private Sub frmNewUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim varDefaultPath As String = ""
        Dim fi As IO.FileInfo
        Dim varAppPath As String
        Try
            Dim regkey As Microsoft.Win32.RegistryKey
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ess\Easy Business Manager 2")
            ' When AppPath is absent, GetValue returns the empty default, which later sends the
            ' form to the application's own folder.
            varAppPath = regkey.GetValue("AppPath", varDefaultPath)
            regkey.Close()
        Catch ex As Exception

        End Try

        If varAppPath = "" Then
            fldrpath = My.Application.Info.DirectoryPath
        Else
            fldrpath = varAppPath
        End If

        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(fldrpath)
        ' Only the top level of the folder is searched, not subfolders.
        Dim aryFi As IO.FileInfo() = di.GetFiles("*.mdb")

        For Each fi In aryFi
            ' Both lists get the same names; ListBox1 is the one btnNewUpdate walks.
            ListBox1.Items.Add(fi.Name)
            lstDetectedDatabases.Items.Add(fi.Name)
        Next   
        lblAutoDBPath.Text = varAppPath & "\CD Libralary.mdb"
        Label4.Text = "Welcome To Update wizard of Easy Business Manager 2 V" & GetCurrentVersionInfoFromServer()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        
    End Sub

    Private Sub lstException_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstException.SelectedIndexChanged
        lblTotalErrors.Text = lstException.Items.Count
    End Sub

    Private Sub btnAutoUPdate_Click(sender As Object, e As EventArgs) Handles btnAutoUPdate.Click
              
    End Sub

    Private Sub btnNewUpdate_Click(sender As Object, e As EventArgs) Handles btnNewUpdate.Click
        Dim FSO As New Scripting.FileSystemObject
        Dim varDestPath As String
        Dim varSourcePath As String
        Dim varNewDBPath As String

        ' The counter runs from 1, so the item index is counter minus 1; each database's errors go
        ' to lstException.
        For varCounter As Short = 1 To ListBox1.Items.Count Step 1
            varNewDBPath = fldrpath & "\" & ListBox1.Items(varCounter - 1)
            UPdateDatabasebyPath(varNewDBPath, lstException, ProgressBar1, "Complete")
        Next
        varSourcePath = My.Application.Info.DirectoryPath() & "\Files\EBMInventory.exe"
        varDestPath = fldrpath & "\EBMInventory.exe"
        ' Passing True overwrites an existing executable at the destination.
        FSO.CopyFile(varSourcePath, varDestPath, True)
        Me.Close()

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        FD1.ShowDialog()
        ' An empty selection leaves the folder and both lists unchanged.
        If FD1.SelectedPath <> "" Then
            fldrpath = FD1.SelectedPath
            Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(fldrpath)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.mdb")
            ' Both lists are cleared first so they show only the newly chosen folder.
            ListBox1.Items.Clear()
            lstDetectedDatabases.Items.Clear()
            For Each fi As IO.FileInfo In aryFi
                ListBox1.Items.Add(fi.Name)
                lstDetectedDatabases.Items.Add(fi.Name)
            Next
        End If
    End Sub
End Class
