' Finds Access .mdb files in an application folder and updates each one, then copies a new
' EBMInventory.exe into that folder. On load, the folder comes from the AppPath registry value, or
' from the running program's folder when that value is empty or cannot be read. The found files
' are listed in ListBox1 and lstDetectedDatabases. The new-update button walks ListBox1 and passes
' each full path to UPdateDatabasebyPath with the chosen update type. fldrpath is shared state set
' by the load handler and by Label2_Click, and the update uses whichever value was set last.
Imports Scripting
Imports Microsoft.Win32


Public Class frmUpdateOnline

    Dim varScriptErrorMsg As String

    ''' <summary>
    ''' Reads UpdateParameter records from file number 1 in random mode, one per record position
    ''' starting at 1, until EOF. It then clears varScriptErrorMsg and returns True.
    ''' </summary>
    Private Function ExecuteScriptFile(ByVal varScriptPath As String) As Boolean
        Dim FSO As Scripting.FileSystemObject
        FSO = New FileSystemObject

        Dim varScriptRecord As UpdateParameter
        Dim varLineNumber As Short
        FreeFile()

        FileOpen(1, varScriptPath, OpenMode.Random)
        varLineNumber = 1
        Do Until EOF(1) = True
            FileGet(1, varScriptRecord, varLineNumber)


            If varScriptRecord.Operation = "Create Table" Then
            End If
            varLineNumber = varLineNumber + 1
        Loop
        FileClose(1)

        varScriptErrorMsg = ""
        Return True
    End Function

    ''' <summary>
    ''' The folder that is scanned for databases and that receives the copied executable.
    ''' </summary>
    Dim fldrpath As String
    Private Sub frmUpdateOnline_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim key As RegistryKey
        Dim var_defaultstring As String
        Dim var_App_Path As String
        var_defaultstring = ""
        Try
            ' If the key is missing, key is Nothing, so GetValue throws and the empty catch
            ' swallows it. var_App_Path then stays Nothing, which VB compares equal to "", so the
            ' program's own folder is used.
            key = Registry.LocalMachine.OpenSubKey("Software\ess\Easy Business Manager 2")
            var_App_Path = key.GetValue("AppPath", var_defaultstring)
            key.Close()
        Catch ex As Exception

        End Try

        If var_App_Path = "" Then
            fldrpath = My.Application.Info.DirectoryPath
        Else
            fldrpath = var_App_Path
        End If


        Dim di As New IO.DirectoryInfo(fldrpath)
        Dim aryFi As IO.FileInfo() = di.GetFiles("*.mdb")
        Dim fi As IO.FileInfo

        For Each fi In aryFi
            Me.ListBox1.Items.Add(fi.Name)
            Me.lstDetectedDatabases.Items.Add(fi.Name)
        Next
        ' Built from var_App_Path rather than fldrpath, so without a registry value the label
        ' starts with "\".
        lblAutoDBPath.Text = var_App_Path & "\CD Libralary.mdb"

        Dim strvalue As String
        ' The server version is fetched here and again for Label4.
        strvalue = GetCurrentVersionInfoFromServer()

        Me.cmbUpdateType.Items.Add("Complete")
        Me.cmbUpdateType.Items.Add(strvalue)
        cmbUpdateType.Text = "Complete"

        Me.Label4.Text = "Welcome To Update wizard of Easy Business Manager 2 V " & GetCurrentVersionInfoFromServer()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
    End Sub

    Private Sub lstException_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstException.SelectedIndexChanged
        Me.lblTotalErrors.Text = lstException.Items.Count
    End Sub

    Private Sub btnAutoUPdate_Click(sender As Object, e As EventArgs) Handles btnAutoUPdate.Click
    End Sub

    Private Sub btnNewUpdate_Click(sender As Object, e As EventArgs) Handles btnNewUpdate.Click
        Dim FSO As Scripting.FileSystemObject
        Dim destFile As String
        FSO = New FileSystemObject

        On Error GoTo lblError

        btnNewUpdate.Text = "Updating...."
        btnNewUpdate.Enabled = False
        Dim varIterator As Short
        ' Positions run from 1 to Count while Items is zero-based, hence varIterator - 1.
        For varIterator = 1 To ListBox1.Items.Count
            Dim varPath As String
            varPath = fldrpath & "\" & ListBox1.Items(varIterator - 1)
            Me.lblCurrentDB.Text = varPath
            UPdateDatabasebyPath(varPath, Me.lstException, Me.ProgressBar1, Me.cmbUpdateType.Text)
        Next
        ' The True argument to CopyFile overwrites any existing destination file.
        Dim sourceFile As String = My.Application.Info.DirectoryPath & "\Update\EBMInventory.exe"
        destFile = fldrpath & "\EBMInventory.exe"
        If FSO.FileExists(sourceFile) Then
            FSO.CopyFile(sourceFile, destFile, True)
            MsgBox("Data and Application update Completed Successfully.")
        Else
            MsgBox("Only Data update completed Successfully.")
        End If

        btnUpdate.Text = "Update Completed"
        Me.Close()
        Exit Sub
' Any runtime error in the loop or the copy lands here and shows its number and description before
' the form closes.
lblError:
        If Err.Number <> 0 Then
            MsgBox(Err.Number & " " & Err.Description & "  Block:" & varBlock)
            btnUpdate.Text = "Update Failed."

            Me.Close()

        End If
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        FD1.ShowDialog()
        If FD1.SelectedPath <> "" Then
            ' A non-empty selection replaces fldrpath, and both lists are refilled so the next
            ' update uses the new folder.
            fldrpath = FD1.SelectedPath
            Dim di As New IO.DirectoryInfo(fldrpath)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.mdb")
            Dim fi As IO.FileInfo


            Me.ListBox1.Items.Clear()
            Me.lstDetectedDatabases.Items.Clear()

            For Each fi In aryFi
                Me.ListBox1.Items.Add(fi.Name)
                Me.lstDetectedDatabases.Items.Add(fi.Name)
            Next
        End If
    End Sub
End Class
