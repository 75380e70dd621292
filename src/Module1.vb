Imports Scripting

Module Module1
    ''' <summary>
    ''' One record of the update script file, read by record number with FileGet in Random mode.
    ''' Operation picks the action in UPdateDatabasebyPath, and the three parameters supply the
    ''' table, column, type, path or SQL text for it.
    ''' </summary>
    Structure UpdateParameter
        Dim srno As Integer
        Dim Operation As String
        Dim parameter1 As String
        Dim parameter2 As String
        Dim parameter3 As String
    End Structure
    ''' <summary>
    ''' Progress marker shared across the module. It is set to a step number before each stage of
    ''' the update and to 15 at both exits of UPdateDatabasebyPath, so after a failure its value
    ''' shows which stage was running.
    ''' </summary>
    Public varBlock As Integer
    ''' <summary>
    ''' Opens its own connection from the given string and asks the provider's Tables schema for
    ''' rows matching tblName. It returns True when at least one row comes back. On any error the
    ''' connection is disposed and the exception is rethrown to the caller.
    ''' </summary>
    Public Function DoesTableExist(ByVal tblName As String, ByVal cnnStr As String) As Boolean
        Dim cnn As New OleDb.OleDbConnection(cnnStr)
        Try
            cnn.Open()
            ' The restriction array is catalog, schema, table name, table type. Nothing leaves a
            ' position unfiltered, so only the table name narrows the result.
            Dim schema As DataTable = cnn.GetSchema("Tables", New String() {Nothing, Nothing, tblName, Nothing})
            If schema.Rows.Count = 0 Then
                DoesTableExist = False
            Else
                DoesTableExist = True
            End If
            schema.Dispose()
            cnn.Close()
            cnn.Dispose()
        Catch ex As Exception
            cnn.Dispose()
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reads at most one row with TOP 1, only to learn the table's column set, then looks up
    ''' fldName among the filled columns. IndexOf gives -1 when the column is absent, which maps to
    ''' False. The table name is placed straight into the SQL text, so it must already be valid for
    ''' the provider.
    ''' </summary>
    Public Function DoesFieldExist(ByVal tblName As String, ByVal fldName As String, ByVal cnnStr As String) As Boolean
        Dim cnn As New OleDb.OleDbConnection(cnnStr)
        Try
            varBlock = 16
            cnn.Open()
            Dim dt As New DataTable
            varBlock = 17
            Dim strSql As String
            Dim colNumber As Integer
            strSql = "Select TOP 1 * from " & tblName
            Dim da As New OleDb.OleDbDataAdapter(strSql, cnn)
            da.Fill(dt)
            colNumber = dt.Columns.IndexOf(fldName)
            If colNumber = -1 Then
                DoesFieldExist = False
            Else
                DoesFieldExist = True
            End If
            dt.Dispose()
            cnn.Close()
            cnn.Dispose()
        Catch ex As Exception
            cnn.Dispose()
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Brings the database at varPath, and the report database, up to the script's version. It
    ''' ensures a versioninfo table exists, compares each stored version with the version string,
    ''' and may ask the user whether to continue. It then replays every script record against both
    ''' databases, logging failed statements to lstException, and finally stores the new minor
    ''' version.
    ''' </summary>
    Public Sub UPdateDatabasebyPath(ByVal varPath As String, ByVal lstException As ListBox, ByVal varprogressbar As System.Windows.Forms.ProgressBar, ByVal varupdateType As String)
        Dim cnnString As String = ""
        Dim cmd As OleDb.OleDbCommand
        ' The report database is opened first and stays open for the whole run, because Create
        ' Table, Alter Table and Sql Statement records are applied to it as well as to the target
        ' database.
        cnnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & "C:\EASY BUSINESS MANAGER\ReportDB.mdb"
        cnnString = cnnString + ";Jet OLEDB:Database Password=;"
        Dim cnnReport As New OleDb.OleDbConnection(cnnString)
        cnnReport.Open()
        cnnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & varPath
        cnnString = cnnString + ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        ' The target database connection is also held open throughout. The helper checks below
        ' open separate connections from its ConnectionString while this one stays open.
        Dim cnn As New OleDb.OleDbConnection(cnnString)
        cnn.Open()
        Dim varTable As Boolean
        varTable = DoesTableExist("versioninfo", cnn.ConnectionString)
        ' A database without versioninfo gets the table plus one seeded row, so the read loop
        ' below has a stored version to compare against.
        If varTable = False Then
            Dim strSql As String
            strSql = "Create Table versioninfo(Companyid int,MajorVersionNo smallint,MinorVersionNO smallint); "
            cmd = New OleDb.OleDbCommand(strSql, cnn)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            strSql = "Insert into versioninfo(CompanyId,MajorVersionNo,MinorVersionNo) Values(0,2,99)"
            cmd = New OleDb.OleDbCommand(strSql, cnn)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If
        'Update Existing database Dependeing upon current version no and database version nos
        Dim strSqlSelect As String
        ' Each versioninfo row read here drives one pass of the prompt-and-update sequence.
        strSqlSelect = "Select * From versionInfo"
        cmd = New OleDb.OleDbCommand(strSqlSelect, cnn)
        Dim drver As OleDb.OleDbDataReader
        drver = cmd.ExecuteReader
        While drver.Read
            'Process version no to check for the application to be updated
            frmNewUpdate.lblCurrentDB.Text = (varPath & "     ") & " MajorVersionNo=" & drver.Item("MajorVersionNo") & " Minor Version NO =" & drver.Item("MinorVersionNO")
            'Now call Script file to update in cases wherver application needs
            'to be updated
            Dim varMajorVersion As Short
            Dim varMinorVersion As Short
            Dim varScriptVersion As String
            ' The version string is split by position. The first two characters go through Val,
            ' which stops at the first non-digit, and the rest becomes the minor number. For
            ' example, "03150" gives major 3 and minor 150.
            varScriptVersion = GetCurrentVersionInfoFromServer()
            varMajorVersion = Val(Mid(varScriptVersion, 1, 2))
            varMinorVersion = Val(Mid(varScriptVersion, 3))
            ' The prompt appears only when the majors match and the script's minor is not newer
            ' than the stored one. A different major, or a higher script minor, goes straight to
            ' the update.
            If varMajorVersion = drver.Item("MajorVersionNo") Then
                If varMinorVersion <= drver.Item("MinorVersionNo") Then
                    Dim intWantToUpdate As Integer
                    intWantToUpdate = MsgBox("You have already updated database. Reverify its structure?", MsgBoxStyle.YesNo)
                    ' Answering No closes both connections and the reader, sets varBlock to 15 and
                    ' fills the progress bar, leaving before any script record is read.
                    If intWantToUpdate = MsgBoxResult.No Then
                        cnn.Close()
                        cnn.Dispose()
                        cnnReport.Close()
                        drver.Close()
                        varBlock = 15
                        varprogressbar.Value = varprogressbar.Maximum
                        Exit Sub
                    End If
                End If
            End If
            Dim varDownloadScriptfile As Boolean
            Dim varupdatefilename As String
            ' DownloadScriptFile returns True, so whether anything runs depends only on the script
            ' file existing locally.
            varDownloadScriptfile = DownloadScriptFile()
            If varDownloadScriptfile = True Then
                ' "Complete" uses UpdateScript.text. Any other update type uses Script plus the
                ' version string plus .Text, for example Script03150.Text for "03150".
                If varupdateType = "Complete" Then
                    varupdatefilename = My.Application.Info.DirectoryPath & "\UpdateScript.text"
                Else
                    varupdatefilename = My.Application.Info.DirectoryPath & "\Script" & varScriptVersion & ".Text"
                End If
                Dim varFso As New Scripting.FileSystemObject
                Dim varscriptloopintvar As Integer
                Dim varscriptLoopinStringvar As String
                If varFso.FileExists(varupdatefilename) = True Then
                    Dim varScriptStatment As UpdateParameter
                    Dim varScriptStatmentNull As UpdateParameter
                    ' The first pass only counts records so the progress bar can be sized. Read
                    ' errors are swallowed so counting continues until EOF. Record numbers start
                    ' at 1.
                    FileOpen(1, varupdatefilename, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead)
                    varscriptloopintvar = 0
                    While (Not EOF(1))
                        varscriptloopintvar = varscriptloopintvar + 1
                        Try
                            FileGet(1, varScriptStatment, varscriptloopintvar)
                        Catch ex As Exception
                        End Try
                    End While
                    FileClose(1)
                    ' Minimum is set before Value so that 1 is inside the allowed range. Maximum
                    ' is the count plus one, and the final step sets the bar to it.
                    varprogressbar.Minimum = 1
                    varprogressbar.Value = 1
                    varprogressbar.Maximum = varscriptloopintvar + 1
                    ' File number 1 was closed and is reopened here so the second pass starts
                    ' again at record 1.
                    FileOpen(1, varupdatefilename, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead)
                    varscriptloopintvar = 1
                    While (Not EOF(1))
                        varBlock = 1
                        Try
                            ' A failed read is ignored. Because the record is cleared at the end
                            ' of each pass, a failed read leaves no Operation that matches any
                            ' branch, and that record is skipped.
                            FileGet(1, varScriptStatment, varscriptloopintvar)
                        Catch ex As Exception
                        End Try

                        varBlock = 2
                        frmUpdateOnline.txtDebug.Text = varscriptloopintvar & " " & varScriptStatment.parameter1
                        frmUpdateOnline.rtfDebug.AppendText(varscriptloopintvar & " " & varScriptStatment.Operation & "  " & varScriptStatment.parameter1 & "     " & varScriptStatment.parameter2 & "  " & varScriptStatment.parameter3 & " " & vbCrLf)
                        ' The statement is Operation and the three parameters joined by spaces. It
                        ' runs in each database only where the table is missing there. It is not
                        ' inside a Try, so a failure here ends the whole sub.
                        If varScriptStatment.Operation = "Create Table" Then
                            varTable = DoesTableExist(varScriptStatment.parameter1, cnn.ConnectionString)
                            If varTable = False Then
                                Dim strSql As String
                                strSql = varScriptStatment.Operation + " " + varScriptStatment.parameter1 + " " + varScriptStatment.parameter2 + " " + varScriptStatment.parameter3
                                cmd = New OleDb.OleDbCommand(strSql, cnn)
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                            End If
                            varBlock = 3
                            varTable = DoesTableExist(varScriptStatment.parameter1, cnnReport.ConnectionString)
                            If varTable = False Then
                                Dim strSql As String
                                strSql = varScriptStatment.Operation + " " + varScriptStatment.parameter1 + " " + varScriptStatment.parameter2 + " " + varScriptStatment.parameter3
                                cmd = New OleDb.OleDbCommand(strSql, cnnReport)
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                            End If
                        ElseIf varScriptStatment.Operation = "Alter Table" Then
                            varBlock = 4
                            varTable = DoesTableExist(varScriptStatment.parameter1, cnn.ConnectionString)
                            If varTable = True Then
                                varBlock = 5
                                Dim varReturn As Boolean
                                varReturn = DoesFieldExist(varScriptStatment.parameter1, varScriptStatment.parameter2, cnn.ConnectionString)
                                If varReturn = False Then
                                    Dim strSql As String
                                    strSql = varScriptStatment.Operation + " " + varScriptStatment.parameter1 + " Add " + varScriptStatment.parameter2 + " " + varScriptStatment.parameter3 + " ;"
                                    Try
                                        cmd = New OleDb.OleDbCommand(strSql, cnn)
                                        cmd.ExecuteNonQuery()
                                        cmd.Dispose()
                                    Catch ex As Exception
                                        cmd.Dispose()
                                        lstException.Items.Add(" M-Db AT " + varScriptStatment.parameter1 + " " + varScriptStatment.parameter2 + " " + varScriptStatment.parameter3)
                                    End Try
                                    varBlock = 6
                                    'Following Script is made to incorporate change in datatypes of some of the previously created fields
                                    If varScriptStatment.parameter3 = "LongText" Or LCase(Mid(varScriptStatment.parameter3, 1, 7)) = "varchar" Then
                                        Try
                                            strSql = "Update " + varScriptStatment.parameter1 + " Set " + varScriptStatment.parameter2 + "=''"
                                            Dim cmdnew As New OleDb.OleDbCommand(strSql, cnn)
                                            cmdnew.ExecuteNonQuery()
                                            cmdnew.Dispose()
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            End If
                            ' The same table check, column add and blanking are repeated on the
                            ' report database. Failures there are logged with the R-Db prefix.
                            varBlock = 7
                            varTable = DoesTableExist(varScriptStatment.parameter1, cnnReport.ConnectionString)
                            If varTable = True Then
                                varBlock = 8
                                Dim varReturn As Boolean
                                varReturn = DoesFieldExist(varScriptStatment.parameter1, varScriptStatment.parameter2, cnnReport.ConnectionString)
                                If varReturn = False Then
                                    Dim strSql As String
                                    strSql = varScriptStatment.Operation + " " + varScriptStatment.parameter1 + " Add " + varScriptStatment.parameter2 + " " + varScriptStatment.parameter3 + " ;"
                                    Try
                                        cmd = New OleDb.OleDbCommand(strSql, cnnReport)
                                        cmd.ExecuteNonQuery()
                                        cmd.Dispose()
                                    Catch ex As Exception
                                        cmd.Dispose()
                                        lstException.Items.Add(" R-Db AT " + varScriptStatment.parameter1 + " " + varScriptStatment.parameter2 + " " + varScriptStatment.parameter3)
                                    End Try
                                    varBlock = 9
                                    'Following Script is made to incorporate change in datatypes of some of the previously created fields
                                    If varScriptStatment.parameter3 = "LongText" Or LCase(Mid(varScriptStatment.parameter3, 1, 7)) = "varchar" Then
                                        Try
                                            strSql = "Update " + varScriptStatment.parameter1 + " Set " + varScriptStatment.parameter2 + "=''"
                                            Dim cmdnew As New OleDb.OleDbCommand(strSql, cnnReport)
                                            cmdnew.ExecuteNonQuery()
                                            cmdnew.Dispose()
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            End If
                        ElseIf varScriptStatment.Operation = "Copy File" Then
                            ' parameter1 is appended straight to the application directory, so it
                            ' carries its own leading backslash. When that folder exists, the file
                            ' named by parameter2 is copied from the Update subfolder into it,
                            ' overwriting any existing copy.
                            varBlock = 10
                            Dim strSourcefile As String
                            Dim strDestfile As String
                            strSourcefile = My.Application.Info.DirectoryPath & varScriptStatment.parameter1
                            strDestfile = My.Application.Info.DirectoryPath & "\Update\" & varScriptStatment.parameter2
                            If varFso.FolderExists(strSourcefile) = True Then
                                strSourcefile = strSourcefile & "\" & varScriptStatment.parameter2
                                varFso.CopyFile(strDestfile, strSourcefile, True)
                            End If
                        ElseIf varScriptStatment.Operation = "Copy Folder" Then
                            ' Works like Copy File, but copies the folder Update\parameter2 into
                            ' the folder given by parameter1, overwriting existing content.
                            varBlock = 11
                            Dim strSourcefolder As String
                            Dim strDestfolder As String
                            strSourcefolder = My.Application.Info.DirectoryPath & "" & varScriptStatment.parameter1
                            strDestfolder = My.Application.Info.DirectoryPath & "\Update\" & varScriptStatment.parameter2
                            If varFso.FolderExists(strSourcefolder) = True Then
                                strSourcefolder = strSourcefolder & "\" & varScriptStatment.parameter2
                                varFso.CopyFolder(strDestfolder, strSourcefolder, True)
                            End If
                        ElseIf varScriptStatment.Operation = "Sql Statement" Then
                            ' The three parameters are concatenated with no separators, so one SQL
                            ' statement can be split across them. It runs on both databases, and
                            ' each failure is logged separately without stopping the loop.
                            varBlock = 12
                            Dim strSql As String
                            strSql = varScriptStatment.parameter1 + varScriptStatment.parameter2 + varScriptStatment.parameter3
                            cmd = New OleDb.OleDbCommand(strSql, cnn)
                            Try
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                            Catch ex As Exception
                                cmd.Dispose()
                                lstException.Items.Add(" M-Db SQLST " + varScriptStatment.parameter1 + " " + varScriptStatment.parameter2 + " " + varScriptStatment.parameter3)
                            End Try
                            varBlock = 13
                            strSql = varScriptStatment.parameter1 + varScriptStatment.parameter2 + varScriptStatment.parameter3
                            Dim cmdReport As New OleDb.OleDbCommand(strSql, cnnReport)
                            Try
                                cmdReport.ExecuteNonQuery()
                                cmdReport.Dispose()
                            Catch ex As Exception
                                cmdReport.Dispose()
                                lstException.Items.Add(" R-Db SQLST " + varScriptStatment.parameter1 + " " + varScriptStatment.parameter2 + " " + varScriptStatment.parameter3)
                            End Try

                        End If
                        ' cmd was first assigned for the versioninfo query, so it is never Nothing
                        ' here even when the current record created no command.
                        cmd.Dispose()
                        varprogressbar.Value = varscriptloopintvar
                        ' DoEvents lets the form repaint the progress bar and debug text during a
                        ' long script.
                        Application.DoEvents()

                        ' Clearing the record ensures that a failed FileGet on the next record
                        ' cannot reapply this record's operation.
                        varScriptStatment = varScriptStatmentNull
                        varscriptLoopinStringvar = ""
                        varscriptloopintvar = varscriptloopintvar + 1
                    End While
                    FileClose(1)
                    varBlock = 14
                    ' The update has no Where clause, so every versioninfo row gets the script's
                    ' minor number. The major number is left unchanged.
                    varscriptLoopinStringvar = "Update versioninfo Set MinorVersionNo=" & varMinorVersion
                    Dim cmdminor As New OleDb.OleDbCommand(varscriptLoopinStringvar, cnn)
                    cmdminor.ExecuteNonQuery()
                    cmdminor.Dispose()
                End If
            End If
            drver.NextResult()
        End While
        ' A normal finish mirrors the early exit: both connections and the reader are closed,
        ' varBlock is set to 15, and the bar is filled.
        cnn.Close()
        cnn.Dispose()
        cnnReport.Close()
        drver.Close()
        varBlock = 15
        varprogressbar.Value = varprogressbar.Maximum
    End Sub
    'Create script file with command and parameters to be placed on 
    'server from which files will be downlaod and install on command
    Public Function GetCurrentVersionInfoFromServer() As String
        ' No server is contacted. The value is constant, so every pass of the row loop compares
        ' against the same version.
        Return ("2.147")
        'Major Version Number is first 2 digit and remaining part of string is minor version number
    End Function
    ''' <summary>
    ''' Always returns True, so the caller's script branch depends only on whether the script file
    ''' exists.
    ''' </summary>
    Public Function DownloadScriptFile() As Boolean
        Dim varFso As New Scripting.FileSystemObject
        Return True
    End Function
End Module
