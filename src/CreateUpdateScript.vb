' Lets a user build and edit the numbered steps of a version's update script, kept as fixed-length
' records in UpdateInfo\<version>\UpdateScript.text, or regenerate the script from the
' StructureDB.mdb tables. Choosing a version lists its file. The serial box either loads an
' existing step or points at the next free position. The add button writes to that position, and
' F8 in the operation box deletes a step by rewriting the file. Handlers reuse the fixed file
' numbers 1 and 2, so a file must be closed before another handler opens the same number.
Imports Scripting
Imports System.IO
Imports System.Data.OleDb


Public Class CreateUpdateScript
    ''' <summary>
    ''' Next free record position, as found by Calculatemaxrecord; txtSrNo_Leave treats any serial
    ''' below it as an existing step. Being Int16, it cannot go past 32767.
    ''' </summary>
    Dim varmaxRec As Int16
    ''' <summary>
    ''' Writes Script&lt;version&gt;.text with only the Create Table and Alter Table steps whose
    ''' version column matches the chosen version. Serials run on unbroken from 1. BtnCreateFromDB
    ''' calls it last, after it has closed file 1 and its connection.
    ''' </summary>
    Private Sub CreateCurrentVersionScriptOnly()
        Dim FSO As New Scripting.FileSystemObject
        On Error GoTo lblError
        Dim varsrno, varversionno As Integer
        Dim varfilename As Long
        Dim varrec As UpdateParameter
        Dim filename As String
        Dim mySQLt As String

        Dim varlen As Integer
        ' The version number is read from the third character onward, so "ab12" gives Mid = "12"
        ' and version 12. A name of two characters or fewer leaves varversionno at 0, and both
        ' queries then filter on version 0.
        varlen = Len(cmbVersionNo.Text)
        If varlen > 2 Then
            varversionno = Val(Mid(cmbVersionNo.Text, 3))
        End If
        FileSystem.FreeFile()

        If FSO.FolderExists(My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text) = False Then FSO.CreateFolder(My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text)
        filename = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\Script" & cmbVersionNo.Text & ".text"
        ' Opening in Random mode keeps the existing content, so the old file is deleted first and
        ' no record past the last one written here remains.
        If FSO.FileExists(filename) Then FSO.DeleteFile(filename)
        ' In Random mode, FilePut places each record at the position given by its third argument,
        ' so record n holds serial n.
        FileOpen(1, filename, OpenMode.Random)
        Dim Database, SourcePath, DestinationPath, SrcFileName As String
        Database = My.Application.Info.DirectoryPath & "\Structure DB\StructureDB.mdb"

        Dim ConStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Database
        ConStr = ConStr & ";Jet OLEDB:Database Password=;"
        Dim Con As OleDbConnection

        Con = New OleDbConnection(ConStr)
        Con.Open()
        Dim Count As Integer
        Dim RstrStructure As OleDbDataReader
        Dim CmdStructure As OleDbCommand
        Dim strSQLStructure As String
        Count = 1
        strSQLStructure = "Select * From TablesMaster Where version=" & varversionno
        CmdStructure = New OleDbCommand(strSQLStructure, Con)
        RstrStructure = CmdStructure.ExecuteReader
        ' Count is not reset between the two queries, so field records follow table records. With
        ' 3 tables, those are records 1 to 3 and the first field is record 4.
        While RstrStructure.Read
            varrec.srno = Count
            varrec.Operation = "Create Table"
            varrec.parameter1 = RstrStructure.Item("TableName").ToString
            varrec.parameter2 = RstrStructure.Item("Parameter1").ToString
            varrec.parameter3 = " "
            FilePut(1, varrec, Count)
            ' DoEvents keeps the form painting during long reads, and the caption shows how many
            ' records have been written so far.
            System.Windows.Forms.Application.DoEvents()
            Me.Text = Count
            Count = Count + 1
        End While
        RstrStructure.Close()
        CmdStructure.Dispose()
        strSQLStructure = "Select * From FieldsMaster where version=" & varversionno & " Order By SrNo"
        CmdStructure = New OleDbCommand(strSQLStructure, Con)
        RstrStructure = CmdStructure.ExecuteReader
        While RstrStructure.Read
            varrec.srno = Count
            varrec.Operation = "Alter Table"
            varrec.parameter1 = RstrStructure.Item("TableName").ToString
            varrec.parameter2 = RstrStructure.Item("FieldName").ToString
            varrec.parameter3 = RstrStructure.Item("FieldDataType").ToString
            FilePut(1, varrec, Count)
            System.Windows.Forms.Application.DoEvents()
            Me.Text = Count
            Count = Count + 1
        End While
        RstrStructure.Close()
        CmdStructure.Dispose()


        FileClose(1)
        Con.Close()
        MsgBox(varfilename)
        Exit Sub
' Any runtime error after On Error jumps here, reports it, and releases file 1 and the connection
' so later handlers can reuse that file number.
lblError:
        MsgBox(Err.Number & " " & Err.Description)
        FileClose(1)
        ' Con is still Nothing if the failure came before it was created, for example while
        ' deleting or opening the script file.
        If Con IsNot Nothing Then Con.Close()
    End Sub
    ''' <summary>
    ''' Fills the parameter1 drop-down with table names to pick from for an Alter Table step. Some
    ''' names are added more than once, so they appear twice in the list.
    ''' </summary>
    Private Sub FillTablesListForAlterTable()
        txtParameter1.Items.Add("ItemMaster")
        txtParameter1.Items.Add("MembersMaster")
        txtParameter1.Items.Add("BanksMaster")
        txtParameter1.Items.Add("PurchaseMaster")
        txtParameter1.Items.Add("PurchaseTemp")
        txtParameter1.Items.Add("PurchaseDetails")
        txtParameter1.Items.Add("PurchaseDetailsTemp")
        txtParameter1.Items.Add("SalesMaster")
        txtParameter1.Items.Add("SalesTemp")
        txtParameter1.Items.Add("SalesDetails")
        txtParameter1.Items.Add("SalesDetailsTemp")
        txtParameter1.Items.Add("PurchaseReturnMaster")
        txtParameter1.Items.Add("PurchaseReturnTemp")
        txtParameter1.Items.Add("PurchaseReturnDetails")
        txtParameter1.Items.Add("PurchaseReturnDetailsTemp")
        txtParameter1.Items.Add("SalesReturnMaster")
        txtParameter1.Items.Add("SalesReturnTemp")
        txtParameter1.Items.Add("SalesReturnDetails")
        txtParameter1.Items.Add("SalesReturnDetailsTemp")
        txtParameter1.Items.Add("SalaryMaster")
        txtParameter1.Items.Add("SalaryTemp")
        txtParameter1.Items.Add("IncentivesDeductions")
        txtParameter1.Items.Add("WorkersMuster")
        txtParameter1.Items.Add("RepairingMaster")
        txtParameter1.Items.Add("OtherItems")
        txtParameter1.Items.Add("TransactionMaster")
        txtParameter1.Items.Add("TransactionTemp")
        txtParameter1.Items.Add("ReceiptDetails")
        txtParameter1.Items.Add("ReceiptDetailsTemp")
        txtParameter1.Items.Add("PaymentDetails")
        txtParameter1.Items.Add("PaymentDetailsTemp")
        txtParameter1.Items.Add("ContraMaster")
        txtParameter1.Items.Add("ContraTemp")
        txtParameter1.Items.Add("ExpensesMaster")
        txtParameter1.Items.Add("ExpensesTemp")
        txtParameter1.Items.Add("IncomesMaster")
        txtParameter1.Items.Add("IncomesTemp")
        txtParameter1.Items.Add("SalaryMaster")
        txtParameter1.Items.Add("SalaryTemp")
        txtParameter1.Items.Add("WorkersMuster")
        txtParameter1.Items.Add("IncentivesDeductions")
        txtParameter1.Items.Add("MemoMaster")
        txtParameter1.Items.Add("AutoBackupMaster")
        txtParameter1.Items.Add("UsersMaster")
    End Sub
    ''' <summary>
    ''' Only parameters 2 and 3 are cleared. The operation and table name stay, so several fields of
    ''' the same table can be entered one after another.
    ''' </summary>
    Private Sub MAKEROWNULL()
        txtParameter2.Text = ""
        txtParameter3.Text = ""
    End Sub
    ''' <summary>
    ''' Reads records from position 1 until EOF to count them, leaving count one past the last
    ''' record. With 4 records it reads 1 to 4 and ends at 5; with an empty or new file EOF is true
    ''' at once and it stays 1. That next free position goes to both txtSrNo and varmaxRec.
    ''' </summary>
    Private Sub Calculatemaxrecord()
        Dim varrec As UpdateParameter
        Dim FSO As New Scripting.FileSystemObject
        Dim filename As String = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\UpdateScript.text"
        Dim count As Int16

        Dim varstr As String
        varstr = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text
        If FSO.FolderExists(varstr) = False Then FSO.CreateFolder(varstr)
        FileSystem.FreeFile()
        ' Opening in Random mode creates the file if it is absent, so a new version starts with an
        ' empty script.
        FileSystem.FileOpen(1, filename, OpenMode.Random)

        count = 1
        While Not EOF(1)
            FileGet(1, varrec, count)
            count = count + 1
        End While

        FileClose(1)
        txtSrNo.Text = count
        varmaxRec = count
    End Sub
    ''' <summary>
    ''' Writes the entered step at the position in txtSrNo, replacing any step already there or
    ''' extending the file. It then refreshes the listing and moves the serial box to the next free
    ''' position.
    ''' </summary>
    Private Sub btnAddToScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToScript.Click
        Dim filename As String
        Dim varrec As UpdateParameter
        Dim count As Int16
        FileSystem.FreeFile()
        filename = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\UpdateScript.text"
        FileOpen(1, filename, OpenMode.Random)
        ' A serial of 0 (blank or not a number) means append, so the next free position is counted
        ' the same way Calculatemaxrecord does it.
        If Val(txtSrNo.Text) = 0 Then
            count = 1
            While Not EOF(1)
                FileGet(1, varrec, count)
                count = count + 1
            End While
            txtSrNo.Text = count
        End If

        count = Val(txtSrNo.Text)
        FileSystem.Seek(1, count)

        varrec.srno = txtSrNo.Text
        varrec.Operation = cmbOperation.Text
        varrec.parameter1 = txtParameter1.Text
        varrec.parameter2 = txtParameter2.Text
        varrec.parameter3 = txtParameter3.Text


        ' Because the serial doubles as the record position, saving under an existing serial
        ' overwrites that step in place instead of inserting.
        FilePut(1, varrec, count)
        FileClose(1)
        MAKEROWNULL()
        ' Calling the selection handler directly reloads the listing so the new step shows at
        ' once.
        cmbVersionNo_SelectedIndexChanged(cmbVersionNo, New System.EventArgs())
        Calculatemaxrecord()
        If txtParameter2.Enabled = True Then txtParameter2.Focus()


    End Sub

    ''' <summary>
    ''' Lets a version name typed into the box, and not picked from the list, get its folder before
    ''' any file under it is opened.
    ''' </summary>
    Private Sub cmbVersionNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVersionNo.Leave
        Dim FSO As New Scripting.FileSystemObject
        Dim filename As String = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\UpdateScript.text"
        Dim varstr As String
        varstr = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text
        If FSO.FolderExists(varstr) = False Then FSO.CreateFolder(varstr)
    End Sub

    ''' <summary>
    ''' Lists every record of the chosen version's script, one line per step. It is also called
    ''' directly after an add or delete to refresh the view.
    ''' </summary>
    Private Sub cmbVersionNo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVersionNo.SelectedIndexChanged
        Dim FSO As New Scripting.FileSystemObject
        Dim filestatus As Boolean
        Dim fileNo As Int32 = FileSystem.FreeFile()
        Dim filename As String = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\UpdateScript.text"
        Dim varstr As String
        varstr = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text
        If FSO.FolderExists(varstr) = False Then FSO.CreateFolder(varstr)

        ' It uses the number FreeFile returns rather than 1 or 2, and opens read-only, so it does
        ' not disturb the record layout.
        FileSystem.FileOpen(fileNo, filename, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead)
        Dim count As Integer

        Dim varrec As UpdateParameter
        count = 1
        rtfUpdateScriptDetails.Text = ""
        Dim lines As String
        While Not EOF(fileNo)
            ' A record that cannot be read is skipped, and the loop still advances to the next
            ' position.
            Try
                FileGet(fileNo, varrec, count)
                lines = varrec.srno & " " & varrec.Operation & " " & varrec.parameter1 & " " & varrec.parameter2 & " " & varrec.parameter3 & " " & vbNewLine
                rtfUpdateScriptDetails.AppendText(lines)
            Catch
            End Try

            System.Windows.Forms.Application.DoEvents()
            Me.Text = count
            count = count + 1
        End While
        FileClose(fileNo)

    End Sub

    Private Sub CreateUpdateScript_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Version choices are the names of the subfolders under UpdateInfo. If that folder is
        ' missing, GetDirectories throws and the form gets no version list.
        Dim dir As New System.IO.DirectoryInfo(My.Application.Info.DirectoryPath & "\UpdateInfo")
        cmbVersionNo.Items.Clear()

        ' Get a reference to each directory in that directory.
        Dim dirInfo As DirectoryInfo() = dir.GetDirectories()
        ' Display the names of the directories.

        For Each d As System.IO.DirectoryInfo In dirInfo
            cmbVersionNo.Items.Add(d.Name)
        Next

        ' "Update Files" is not offered here; that operation appears only in UpdateFiles.text,
        ' which BtnCreateFromDB generates.
        cmbOperation.Items.Clear()
        cmbOperation.Items.Add("Alter Table")
        cmbOperation.Items.Add("Create Table")
        cmbOperation.Items.Add("Copy File")
        cmbOperation.Items.Add("Copy Folder")
        cmbOperation.Items.Add("Sql Statement")
    End Sub

    ''' <summary>
    ''' Entering the serial box always resets it to the next free position, replacing whatever was
    ''' typed before.
    ''' </summary>
    Private Sub txtSrNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSrNo.GotFocus
        Calculatemaxrecord()
    End Sub

    ''' <summary>
    ''' Leaving the serial box loads that step into the fields when the serial names an existing
    ''' record. Otherwise it falls back to the next free position.
    ''' </summary>
    Private Sub txtSrNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSrNo.Leave
        Dim varrec As UpdateParameter
        Dim filename As String = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\UpdateScript.text"
        If Val(txtSrNo.Text) = 0 Then
            Calculatemaxrecord()
            Exit Sub
        End If
        FileSystem.FreeFile()
        ' With 4 records varmaxRec is 5, so 3 loads record 3 while 5 or 7 resets the box to 5.
        If varmaxRec <= Val(txtSrNo.Text) Then
            Calculatemaxrecord()
            Exit Sub
        End If
        FileSystem.FileOpen(2, filename, OpenMode.Random)
        ' Right after opening, EOF is true only when the file has no records.
        If Not EOF(2) Then

            FileSystem.FileGet(2, varrec, Val(txtSrNo.Text))

            cmbOperation.Text = varrec.Operation
            txtParameter1.Text = varrec.parameter1
            txtParameter2.Text = varrec.parameter2
            txtParameter3.Text = varrec.parameter3
            FileClose(2)
        Else
            FileClose(2)
            Calculatemaxrecord()
        End If
    End Sub

    Private Sub txtSrNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSrNo.TextChanged

    End Sub

    ''' <summary>
    ''' Pressing F8 deletes, after confirmation, every step whose stored serial equals txtSrNo. It
    ''' copies the other steps to a temporary file and then replaces the script with it.
    ''' </summary>
    Private Sub cmbOperation_KeyDown(ByVal sender As Object, ByVal EventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbOperation.KeyDown
        Dim varans As Integer
        Dim FSO As New Scripting.FileSystemObject
        If EventArgs.KeyCode = Keys.F8 Then
            varans = MsgBox("Are you sure Do you want to delete", MsgBoxStyle.YesNo)
            If varans = vbYes Then
                Dim srcfilename, desfilename As String
                Dim varrec, varrec2 As UpdateParameter
                Dim fileNo As Int32 = FileSystem.FreeFile()
                Dim count1 As Int16
                Dim count2 As Int16
                srcfilename = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\UpdateScript.text"

                ' Fixed numbers 1 and 2 are used here, so no other script file may be open under
                ' those numbers when F8 is pressed.
                FileSystem.FileOpen(1, srcfilename, OpenMode.Random)
                count1 = 1

                fileNo = FileSystem.FreeFile()
                desfilename = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\tmpUpdateScript.text"

                FileSystem.FileOpen(2, desfilename, OpenMode.Random)
                count2 = 1
                ' count2 walks the source positions, while count1 numbers only the kept steps.
                While Not EOF(1)
                    FileGet(1, varrec, count2)
                    ' Matching uses the stored srno, not the record position; a serial that is
                    ' empty or not a number is 0 and matches no step.
                    If varrec.srno = Val(txtSrNo.Text) Then
                    Else
                        ' Kept steps are renumbered from 1 with no gaps. Deleting 3 from steps 1
                        ' to 5 leaves 1, 2, 4, 5 written as 1, 2, 3, 4, so later serials shift
                        ' down by one.
                        varrec2.srno = count1
                        varrec2.Operation = varrec.Operation
                        varrec2.parameter1 = varrec.parameter1
                        varrec2.parameter2 = varrec.parameter2
                        varrec2.parameter3 = varrec.parameter3
                        FilePut(2, varrec2, count1)
                        count1 = count1 + 1
                    End If
                    count2 = count2 + 1
                End While

                FileClose(1)
                FileClose(2)

                ' Both files are closed first because the original cannot be deleted or replaced
                ' while it is open; the True argument forces the delete.
                FSO.DeleteFile(srcfilename, True)
                FSO.MoveFile(desfilename, srcfilename)
                cmbVersionNo_SelectedIndexChanged(cmbVersionNo, New System.EventArgs())
                MAKEROWNULL()
                If txtSrNo.Enabled = True Then txtSrNo.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the Alter Table operation reloads the table list; other operations keep whatever
    ''' parameter1 already lists.
    ''' </summary>
    Private Sub cmbOperation_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOperation.Leave
        If cmbOperation.Text = "Alter Table" Then
            txtParameter1.Items.Clear()
            FillTablesListForAlterTable()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole of UpdateScript.text from the structure database, with no version filter.
    ''' The steps come in this order: pre-scripts, table creations, field additions in SrNo order,
    ''' then post-scripts. Serials run unbroken through all four. It then writes UpdateFiles.text
    ''' and the version-only Script file.
    ''' </summary>
    Private Sub BtnCreateFromDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCreateFromDB.Click
        Dim FSO As New Scripting.FileSystemObject
        On Error GoTo lblError
        Dim varsrno, varversionno As Integer
        Dim varfilename As Long
        Dim varrec As UpdateParameter
        Dim UpdateScriptFileName, Filesfilename As String
        Dim filename, filename2 As String
        Dim mySQLt As String

        Dim varlen As Integer
        varlen = Len(cmbVersionNo.Text)
        If varlen > 2 Then
            varversionno = Val(Mid(cmbVersionNo.Text, 3))
        End If
        FileSystem.FreeFile()

        If FSO.FolderExists(My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text) = False Then FSO.CreateFolder(My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text)
        UpdateScriptFileName = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\UpdateScript.text"
        Filesfilename = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\UpdateFiles.text"
        filename = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\Script" & cmbVersionNo.Text & ".text"
        filename2 = My.Application.Info.DirectoryPath & "\UpdateInfo\" & cmbVersionNo.Text & "\Files" & cmbVersionNo.Text & ".text"
        ' The old script is deleted first so that no stale record survives past the last position
        ' written here.
        If FSO.FileExists(UpdateScriptFileName) Then FSO.DeleteFile(UpdateScriptFileName)
        FileOpen(1, UpdateScriptFileName, OpenMode.Random)
        Dim Database, SourcePath, DestinationPath, SrcFileName As String
        Database = My.Application.Info.DirectoryPath & "\Structure DB\StructureDB.mdb"

        Dim ConStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Database
        ConStr = ConStr & ";Jet OLEDB:Database Password=;"
        Dim Con As OleDbConnection

        Con = New OleDbConnection(ConStr)
        Con.Open()
        Dim Count As Integer
        Dim RstrStructure As OleDbDataReader
        Dim CmdStructure As OleDbCommand
        Dim strSQLStructure As String
        ' Each pre-script fits in parameter1 alone, and the other parameters hold a single space.
        strSQLStructure = "Select * From PreScriptMaster order by ScriptName"
        CmdStructure = New OleDbCommand(strSQLStructure, Con)
        RstrStructure = CmdStructure.ExecuteReader
        Count = 1
        While RstrStructure.Read
            varrec.srno = Count
            varrec.Operation = "Sql Statement"
            varrec.parameter1 = RstrStructure.Item("ScriptName").ToString
            varrec.parameter2 = " "
            varrec.parameter3 = " "
            FilePut(1, varrec, Count)
            System.Windows.Forms.Application.DoEvents()
            Me.Text = Count
            Count = Count + 1
        End While
        RstrStructure.Close()
        CmdStructure.Dispose()

        ' Tables are created before the field steps run, so every Alter Table step can find its
        ' table.
        strSQLStructure = "Select * From TablesMaster"
        CmdStructure = New OleDbCommand(strSQLStructure, Con)
        RstrStructure = CmdStructure.ExecuteReader
        While RstrStructure.Read
            varrec.srno = Count
            varrec.Operation = "Create Table"
            varrec.parameter1 = RstrStructure.Item("TableName").ToString
            varrec.parameter2 = RstrStructure.Item("Parameter1").ToString
            varrec.parameter3 = " "
            FilePut(1, varrec, Count)
            System.Windows.Forms.Application.DoEvents()
            Me.Text = Count
            Count = Count + 1
        End While
        RstrStructure.Close()
        CmdStructure.Dispose()
        strSQLStructure = "Select * From FieldsMaster order By  SrNo"
        CmdStructure = New OleDbCommand(strSQLStructure, Con)
        RstrStructure = CmdStructure.ExecuteReader
        While RstrStructure.Read
            varrec.srno = Count
            varrec.Operation = "Alter Table"
            varrec.parameter1 = RstrStructure.Item("TableName").ToString
            varrec.parameter2 = RstrStructure.Item("FieldName").ToString
            varrec.parameter3 = RstrStructure.Item("FieldDataType").ToString
            FilePut(1, varrec, Count)
            System.Windows.Forms.Application.DoEvents()
            Me.Text = Count
            Count = Count + 1
        End While
        RstrStructure.Close()
        CmdStructure.Dispose()

        '''''''''''''''''''sql statements   post
        strSQLStructure = "Select * From PostScriptMaster order by ScriptName"
        CmdStructure = New OleDbCommand(strSQLStructure, Con)
        RstrStructure = CmdStructure.ExecuteReader
        Dim varstring As String
        Dim fst, lst, LenOfStr As Int16
        While RstrStructure.Read
            If Count = 2763 Then
                MsgBox(Count)
            End If
            ' Post-scripts with an empty name are skipped and use no serial, so the numbering
            ' stays gap-free.
            If RstrStructure.Item("ScriptName").ToString = "" Then
            Else

                varrec.srno = Count
                varrec.Operation = "Sql Statement"
                varstring = RstrStructure.Item("ScriptName").ToString
                LenOfStr = Len(varstring)
                ' The statement text is split into thirds across the three parameters, and any
                ' remainder goes to the last one. For a length of 10, fst = 3 and lst = 6, giving
                ' characters 1 to 3, 4 to 6 and 7 to 10. Because LenOfStr is Int16, a text longer
                ' than 32767 characters raises an error and jumps to lblError.
                fst = Int(LenOfStr / 3)
                lst = fst * 2
                varrec.parameter1 = Mid(varstring, 1, fst)
                varrec.parameter2 = Mid(varstring, fst + 1, fst)
                varrec.parameter3 = Mid(varstring, lst + 1, LenOfStr - lst)

                FilePut(1, varrec, Count)
                System.Windows.Forms.Application.DoEvents()
                Me.Text = Count
                Count = Count + 1
            End If
        End While
        RstrStructure.Close()
        CmdStructure.Dispose()


        FileClose(1)
        ' UpdateFiles.text is rebuilt the same way: it is deleted, then reopened as file 1 once
        ' the script file is closed.
        If FSO.FileExists(Filesfilename) Then FSO.DeleteFile(Filesfilename)
        FileOpen(1, Filesfilename, OpenMode.Random)


        strSQLStructure = "Select * From PostScriptMaster"
        CmdStructure = New OleDbCommand(strSQLStructure, Con)
        RstrStructure = CmdStructure.ExecuteReader
        ' Serials restart at 1 here, since this is a separate file. Each row of PostScriptMaster
        ' becomes an Update Files step that copies from SourcePath to DestinationPath.
        Count = 1
        While RstrStructure.Read
            varrec.srno = Count
            varrec.Operation = "Update Files"
            varrec.parameter1 = RstrStructure.Item("SourcePath").ToString
            varrec.parameter2 = RstrStructure.Item("DestinationPath").ToString
            varrec.parameter3 = " "
            FilePut(1, varrec, Count)
            System.Windows.Forms.Application.DoEvents()
            Me.Text = Count
            Count = Count + 1
        End While
        RstrStructure.Close()
        CmdStructure.Dispose()


        FileClose(1)
        Con.Close()
        MsgBox(varfilename)
        ' Run only after file 1 and the connection are closed, because it reopens file 1 and opens
        ' its own connection to the same database.
        CreateCurrentVersionScriptOnly()
        Exit Sub
lblError:
        MsgBox(Err.Number & " " & Err.Description)
        FileClose(1)
        If Con IsNot Nothing Then Con.Close()
    End Sub
End Class
