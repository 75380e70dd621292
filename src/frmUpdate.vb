''' <summary>
''' Upgrades the Jet .mdb databases found in an application folder by replaying versioned update
''' scripts. On load the form takes that folder from a registry value, falling back to the
''' executable's folder, lists each .mdb file in it, and stores it in fldrpath for the button
''' handlers. The Update button compares every database's versioninfo row with a version string from
''' GetCurrentVersionInfoFromServer, then walks each missing minor version in order. For each
''' version it reads fixed-length UpdateParameter records from
''' UpdateInfo\&lt;major&gt;.&lt;minor&gt;\UpdateScript.text and applies each one to both the listed
''' database and one report database that stays open for the whole run. Failed column additions and
''' SQL statements are logged to lstException, and the run goes on.
''' </summary>
Public Class frmUpdate
    ''' <summary>
    ''' Rebuilt for each database inside btnUpdate_Click, so it only ever holds the connection
    ''' string of the most recently opened database; ExecuteScriptFile resets it to an empty string.
    ''' </summary>
    Dim varConnectionString As String
    ''' <summary>
    ''' Reads the script at varScriptPath one record at a time into an UpdateParameter, starting at
    ''' record 1, until EOF reports the end; it runs no SQL, resets varConnectionString and always
    ''' returns True.
    ''' </summary>
    Private Function ExecuteScriptFile(ByVal varScriptPath As String) As Boolean

        Dim varSql As String
        Dim varscript1 As String
        Dim varUpdate As UpdateParameter

        Dim fso As New Scripting.FileSystemObject

        Dim varEOF As Boolean
        FreeFile()
        ' The result of FreeFile is discarded and file number 1 is hard-coded, so number 1 must
        ' not already be open; btnUpdate_Click uses the same number.
        FileOpen(1, varScriptPath, OpenMode.Random)
        Dim p1 As Short = 1
        Do While Not EOF(1)

            FileGet(1, varUpdate, p1)
            If varUpdate.Operation = "Create Table" Then


            End If
            p1 = p1 + 1
        Loop
        FileClose(1)
        varConnectionString = ""
        Return True

    End Function
    Dim fldrpath As String
    Private Sub frmUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim varregistered As String = ""

        TextBox1.Text = My.Application.Info.DirectoryPath
        'Open the application key 
        Dim RKey As Microsoft.Win32.RegistryKey
        Dim varPath As String
        Try
            ' If the key is missing, OpenSubKey returns Nothing and the GetValue call throws; the
            ' empty Catch then leaves varPath as Nothing.
            RKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ess\Easy Business Manager 2")
            varPath = RKey.GetValue("AppPath", varregistered)
            RKey.Close()
        Catch eq As Exception

        End Try
        ' In VB, Nothing compares equal to "", so a missing key, a missing value or an empty
        ' AppPath all fall back to the executable's folder.
        If varPath = "" Then
            fldrpath = My.Application.Info.DirectoryPath
        Else
            fldrpath = varPath
        End If
        Dim dirinfo As New IO.DirectoryInfo(fldrpath)
        Dim fileinfo1 As IO.FileInfo
        Dim filesArray() As IO.FileInfo
        ' Only the top folder is searched, and only names are listed; the handlers rebuild full
        ' paths as fldrpath & "\" & name, so fldrpath must not change after load.
        filesArray = dirinfo.GetFiles("*.mdb")
        For Each fileinfo1 In filesArray
            Me.ListBox1.Items.Add(fileinfo1.Name)
        Next
        ' This label holds the single database path that btnAutoUPdate_Click checks and passes on.
        lblAutoDBPath.Text = fldrpath & "\CD Libralary.mdb"
    End Sub
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Dim varSql As String
        Dim varscript1 As String
        Dim varUpdate As UpdateParameter

        Dim fso As New Scripting.FileSystemObject

        Dim varEOF As Boolean
        Dim varMaxVersionNo, VarDbVersioNo, varDbVerNo, varServerVeno As String
        Dim varMaxMajor, varServerMajor, varCntr As Short
        varConnectionString = ""
        varMaxVersionNo = GetCurrentVersionInfoFromServer()
        ' The server string is split by position: for "0215", Val("02") gives major 2 and
        ' Val("15") gives minor 15.
        varMaxMajor = Val(Mid(varMaxVersionNo, 1, 2))
        varCntr = Val(Mid(varMaxVersionNo, 3))

        ' mconn2 is this fixed report database, opened once and closed only after every listed
        ' file is done; each Create Table, Alter Table and Sql Statement step is also applied to
        ' it.
        varConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\EASY BUSINESS MANAGER\ReportDB.mdb"
        varConnectionString = varConnectionString & ";Jet OLEDB:Database Password=;"


        Dim ecommand As OleDb.OleDbCommand
        Dim rvar As OleDb.OleDbDataReader
        Dim mconn2 As OleDb.OleDbConnection
        mconn2 = New OleDb.OleDbConnection(varConnectionString)
        mconn2.Open()
        Dim varFilePath As String
        ' p runs 1-based, so each item is read at p - 1.
        For p = 1 To ListBox1.Items.Count
            varConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & fldrpath & "\"
            varConnectionString = varConnectionString & ListBox1.Items.Item(p - 1)
            varConnectionString = varConnectionString & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"

            Dim mconn As OleDb.OleDbConnection
            mconn = New OleDb.OleDbConnection(varConnectionString)
            mconn.Open()
            Dim tblexist As Boolean

            tblexist = DoesTableExist("versioninfo", mconn.ConnectionString)

            If tblexist = False Then

                ' A database without versioninfo gets one seeded row, so it is treated as version
                ' 2.99 by the check below.
                varSql = "Create Table versioninfo(Companyid int,MajorVersionNo smallint,MinorVersionNO smallint); "
                ecommand = New OleDb.OleDbCommand(varSql, mconn)
                ecommand.ExecuteNonQuery()
                ecommand.Dispose()

                varSql = "Insert into versioninfo(CompanyId,MajorVersionNo,MinorVersionNo) Values(0,2,99)"
                ecommand = New OleDb.OleDbCommand(varSql, mconn)
                ecommand.ExecuteNonQuery()
                ecommand.Dispose()
            End If

            varSql = "Select * From versionInfo"


            ecommand = New OleDb.OleDbCommand(varSql, mconn)
            rvar = ecommand.ExecuteReader()

            ' The update steps run once for each row in versioninfo; the message box blocks until
            ' the user dismisses it.
            Do While rvar.Read()
                MsgBox("File:" & ListBox1.Items.Item(p - 1) & " CompanyId=" & rvar("CompanyId") & " MajorVersionNo=" & rvar("MajorVersionNo") & " Minor Version NO =" & rvar("MinorVersionNO"))

                'Check VersionNo:
                'Version no checking:
                If varMaxMajor = rvar("MajorVersionNo") Then
                    ' Updates run only when the majors match and the server minor is higher; a
                    ' higher server major falls through both branches and does nothing.
                    If varCntr > rvar("MinorVersionNo") Then
                        Dim varversioninfo As Boolean
                        varversioninfo = DownloadScriptFile()
                        If varversioninfo Then
                            ' Each missing minor version is applied in order: for a stored minor
                            ' of 12 and a server minor of 15, k takes 13, 14 and 15.
                            For k = rvar("MinorVersionNo") + 1 To varCntr
                                ' For major 2 and k = 13 this is <app
                                ' folder>\UpdateInfo\2.13\UpdateScript.text.
                                varFilePath = My.Application.Info.DirectoryPath & "\UpdateInfo\" & rvar.Item("MajorVersionNo") & "." & k & "\UpdateScript.text"
                                ' When a version's script is missing, that k is skipped and
                                ' versioninfo is not set to it.
                                If fso.FileExists(varFilePath) Then
                                    FreeFile()
                                    FileOpen(1, varFilePath, OpenMode.Random)
                                    Dim p1 As Short = 0

                                    ' The first pass only counts records: p1 ends as the number of
                                    ' FileGet calls made before EOF reported the end, and the
                                    ' second pass replays records 1 to p1.
                                    Do While Not EOF(1)
                                        p1 = p1 + 1

                                        FileGet(1, varUpdate, p1)

                                    Loop
                                    FileClose(1)
                                    ProgressBar1.Minimum = 1
                                    ProgressBar1.Value = 1
                                    ProgressBar1.Maximum = p1 + 1
                                    FreeFile()
                                    FileOpen(1, varFilePath, OpenMode.Random)

                                    For i = 1 To p1

                                        FileGet(1, varUpdate, i)
                                        If varUpdate.Operation = "Create Table" Then

                                            ' Each database gets a table only if DoesTableExist
                                            ' reports it missing, so rerunning a version does not
                                            ' re-create tables.
                                            tblexist = DoesTableExist(varUpdate.parameter1, mconn.ConnectionString)
                                            If tblexist = False Then
                                                ' The parameters are joined with spaces: Operation
                                                ' "Create Table", parameter1 "Items", parameter2
                                                ' "(Id int)" and parameter3 "" give "Create Table
                                                ' Items (Id int) ".
                                                varSql = varUpdate.Operation & " " & varUpdate.parameter1 & " " & varUpdate.parameter2 & " " & varUpdate.parameter3
                                                ecommand = New OleDb.OleDbCommand(varSql, mconn)
                                                ecommand.ExecuteNonQuery()
                                                ecommand.Dispose()
                                            End If
                                            tblexist = DoesTableExist(varUpdate.parameter1, mconn2.ConnectionString)
                                            If tblexist = False Then
                                                varSql = varUpdate.Operation & " " & varUpdate.parameter1 & " " & varUpdate.parameter2 & " " & varUpdate.parameter3
                                                ecommand = New OleDb.OleDbCommand(varSql, mconn2)
                                                ecommand.ExecuteNonQuery()
                                                ecommand.Dispose()
                                            End If
                                        ElseIf varUpdate.Operation = "Alter Table" Then
                                            tblexist = DoesTableExist(varUpdate.parameter1, mconn.ConnectionString)
                                            If tblexist Then
                                                Dim fieldexist As Boolean
                                                ' A column is added only when its table exists and
                                                ' DoesFieldExist reports the field missing.
                                                fieldexist = DoesFieldExist(varUpdate.parameter1, varUpdate.parameter2, mconn.ConnectionString)
                                                If fieldexist = False Then

                                                    ' For example, parameter1 "Items", parameter2
                                                    ' "Price" and parameter3 "Currency" give "Alter
                                                    ' Table Items Add Price Currency ;".
                                                    varSql = varUpdate.Operation & " " & varUpdate.parameter1 & " Add " & varUpdate.parameter2 & " " & varUpdate.parameter3 & " ;"
                                                    ecommand = New OleDb.OleDbCommand(varSql, mconn)
                                                    Try
                                                        ecommand.ExecuteNonQuery()
                                                        ecommand.Dispose()
                                                    Catch ex As Exception
                                                        ecommand.Dispose()
                                                        Me.lstException.Items.Add(" M-Db AT " & varUpdate.parameter1 & " " & varUpdate.parameter2 & " " & varUpdate.parameter3)
                                                    End Try
                                                    ' "LongText" must match exactly, while the varchar
                                                    ' test is a case-insensitive prefix match, so
                                                    ' "VARCHAR(50)" also qualifies; the new column is
                                                    ' then set to '' in every row, and this Update is
                                                    ' not inside the Try.
                                                    If varUpdate.parameter3 = "LongText" Or LCase(Mid(varUpdate.parameter3, 1, 7)) = "varchar" Then
                                                        varSql = "Update " & varUpdate.parameter1 & " Set " & varUpdate.parameter2 & "=''"
                                                        ecommand = New OleDb.OleDbCommand(varSql, mconn)
                                                        ecommand.ExecuteNonQuery()
                                                        ecommand.Dispose()
                                                    End If
                                                End If
                                            End If
                                            tblexist = DoesTableExist(varUpdate.parameter1, mconn2.ConnectionString)
                                            If tblexist Then
                                                Dim fieldexist As Boolean
                                                fieldexist = DoesFieldExist(varUpdate.parameter1, varUpdate.parameter2, mconn2.ConnectionString)
                                                If fieldexist = False Then

                                                    varSql = varUpdate.Operation & " " & varUpdate.parameter1 & " Add " & varUpdate.parameter2 & " " & varUpdate.parameter3 & " ;"
                                                    ecommand = New OleDb.OleDbCommand(varSql, mconn2)
                                                    Try
                                                        ecommand.ExecuteNonQuery()
                                                        ecommand.Dispose()
                                                    Catch ex As Exception
                                                        ecommand.Dispose()
                                                        ' The prefix tells the two targets apart: "M-Db" is
                                                        ' the listed database and "R-Db" is the report
                                                        ' database.
                                                        Me.lstException.Items.Add(" R-Db AT " & varUpdate.parameter1 & " " & varUpdate.parameter2 & " " & varUpdate.parameter3)
                                                    End Try
                                                    If varUpdate.parameter3 = "LongText" Or LCase(Mid(varUpdate.parameter3, 1, 7)) = "varchar" Then
                                                        varSql = "Update " & varUpdate.parameter1 & " Set " & varUpdate.parameter2 & "=''"
                                                        ecommand = New OleDb.OleDbCommand(varSql, mconn2)
                                                        ecommand.ExecuteNonQuery()
                                                        ecommand.Dispose()
                                                    End If
                                                End If
                                            End If

                                        ElseIf varUpdate.Operation = "Copy File" Then
                                            Dim varcopyto As String
                                            Dim varcopyfrom As String
                                            ' parameter1 is appended straight to the application
                                            ' folder, so it needs its own leading backslash:
                                            ' "\Reports" with parameter2 "a.rpt" copies
                                            ' UpdateInfo\<major>.<k>\a.rpt to <app
                                            ' folder>\Reports\a.rpt.
                                            varcopyto = My.Application.Info.DirectoryPath & varUpdate.parameter1
                                            varcopyfrom = My.Application.Info.DirectoryPath & "\UpdateInfo\" & rvar.Item("MajorversionNo") & "." & k & "\" & varUpdate.parameter2
                                            ' Nothing is copied when the target folder does not
                                            ' exist; an existing file is overwritten because the
                                            ' overwrite flag is True.
                                            If fso.FolderExists(varcopyto) Then
                                                varcopyto = varcopyto & "\" & varUpdate.parameter2
                                                fso.CopyFile(varcopyfrom, varcopyto, True)
                                            End If
                                        ElseIf varUpdate.Operation = "Copy Folder" Then
                                            Dim varcopyto As String
                                            Dim varcopyfrom As String
                                            varcopyto = My.Application.Info.DirectoryPath & "" & varUpdate.parameter1
                                            varcopyfrom = My.Application.Info.DirectoryPath & "\UpdateInfo\" & rvar.Item("MajorversionNo") & "." & k & "\" & varUpdate.parameter2
                                            If fso.FolderExists(varcopyto) Then
                                                ' The folder keeps its name under the target: the
                                                ' source UpdateInfo\<major>.<k>\<parameter2> becomes
                                                ' <app folder><parameter1>\<parameter2>.
                                                varcopyto = varcopyto & "\" & varUpdate.parameter2
                                                fso.CopyFolder(varcopyfrom, varcopyto, True)
                                            End If
                                        ElseIf varUpdate.Operation = "Sql Statement" Then

                                            ' The three parameters are joined with no separators,
                                            ' so the script records must carry their own spaces.
                                            varSql = varUpdate.parameter1 & varUpdate.parameter2 & varUpdate.parameter3
                                            ecommand = New OleDb.OleDbCommand(varSql, mconn)
                                            Try
                                                ecommand.ExecuteNonQuery()
                                                ecommand.Dispose()
                                            Catch ex As Exception
                                                ecommand.Dispose()

                                                Me.lstException.Items.Add(" M-Db SQLST " & varUpdate.parameter1 & " " & varUpdate.parameter2 & " " & varUpdate.parameter3)
                                            End Try
                                            varSql = varUpdate.parameter1 & varUpdate.parameter2 & varUpdate.parameter3
                                            ' This step has no existence check, so it runs against
                                            ' the report database once for every listed database
                                            ' that applies this version.
                                            ecommand = New OleDb.OleDbCommand(varSql, mconn2)
                                            Try
                                                ecommand.ExecuteNonQuery()
                                                ecommand.Dispose()
                                            Catch ex As Exception
                                                ecommand.Dispose()
                                                Me.lstException.Items.Add(" R-Db SQLST " & varUpdate.parameter1 & " " & varUpdate.parameter2 & " " & varUpdate.parameter3)
                                            End Try


                                        End If
                                        ecommand.Dispose()
                                        ProgressBar1.Value = i
                                        ' DoEvents lets the form repaint the progress bar between
                                        ' records, and it also lets other clicks run while file
                                        ' number 1 is still open.
                                        Application.DoEvents()
                                        varSql = ""

                                    Next
                                    FileClose(1)


                                    ' This has no Where clause, so it sets every versioninfo row.
                                    ' It runs after each version's script, so a later failure
                                    ' keeps the versions already applied, and only the listed
                                    ' database records the version, never the report database.
                                    varSql = "Update versioninfo Set MinorVersionNo=" & k
                                    ecommand = New OleDb.OleDbCommand(varSql, mconn)
                                    ecommand.ExecuteNonQuery()
                                    ecommand.Dispose()
                                End If


                            Next
                        End If
                    End If
                ElseIf varMaxMajor < rvar("MajorVersionNo") Then
                    ' This branch is reached only when the database's major is higher than the
                    ' server's major.
                    MsgBox("You have latest version availble.")
                End If

            Loop
            ' The connection and reader are closed only after every versioninfo row has been read;
            ' mconn2 stays open for the next file.
            mconn.Close()
            ecommand.Dispose()
            rvar.Close()
        Next
        mconn2.Close()
        ProgressBar1.Value = ProgressBar1.Maximum
    End Sub

    Private Sub btnCreateUpdateScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateUpdateScript.Click
        ' The form is shown modelessly, so this form stays usable while it is open.
        CreateUpdateScript.Show()

    End Sub

    Private Sub lstException_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstException.SelectedIndexChanged
        ' The count refreshes only when the selection changes, not when entries are added during
        ' an update.
        Me.lblTotalErrors.Text = lstException.Items.Count
    End Sub


    Private Sub btnAutoUPdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoUPdate.Click
        Dim fso As New Scripting.FileSystemObject

        ' When the file at the label's path does not exist, the click does nothing and reports
        ' nothing.
        If fso.FileExists(Me.lblAutoDBPath.Text) Then
            UPdateDatabasebyPath(Me.lblAutoDBPath.Text, lstException, ProgressBar1, "Complete")
        End If
    End Sub

    Private Sub btnNewUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewUpdate.Click


        Dim varDbPath As String
        Dim varFileCounter As Short
        Dim varTotalFile As Short

        varTotalFile = Me.ListBox1.Items.Count
        varFileCounter = 1
        ' The counter is 1-based and mapped to the 0-based index below; both values are Short, so
        ' a list of more than 32767 files would overflow.
        Do While varFileCounter <= varTotalFile
            varDbPath = fldrpath & "\" & ListBox1.Items.Item(varFileCounter - 1)
            UPdateDatabasebyPath(varDbPath, lstException, ProgressBar1, "Complete")
            varFileCounter = varFileCounter + 1
        Loop
    End Sub
End Class
