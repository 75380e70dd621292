Imports System.IO
Imports UPDATEEBM2

' The script editor's jobs run through the editor that frmUpdate's "UPdateScript" button
' opens, by its controls' events and buttons.
Public Class EditorTests
    Inherits Scratch

    ''' <summary>
    ''' The version that these tests work in; OpenVersion finds it by this text among the combo
    ''' box's items, so it must match the folder name exactly.
    ''' </summary>
    Private Const Version As String = "2.147"
    ''' <summary>
    ''' The path UpdateInfo/2.147 beside the program, where every script file these tests write or
    ''' read lives.
    ''' </summary>
    Private ReadOnly folder As String

    ''' <summary>
    ''' UpdateInfo is registered before its child, so Dispose, which deletes in reverse order,
    ''' removes the version folder first. A folder that already existed is not registered and is
    ''' kept.
    ''' </summary>
    Public Sub New()
        Make("UpdateInfo")
        folder = Make(Path.Combine("UpdateInfo", Version))
        Directory.CreateDirectory(folder)
    End Sub

    Private ReadOnly Property Script As String
        Get
            Return Path.Combine(folder, "UpdateScript.text")
        End Get
    End Property

    ''' <summary>
    ''' Must run inside Run's thread, since each thread has its own default forms. The update form
    ''' is shown first so that the click works on a visible form, and the editor it opens is that
    ''' thread's CreateUpdateScript.
    ''' </summary>
    Private Shared Function OpenEditor() As CreateUpdateScript
        Dim update As frmUpdate = Program.frmUpdate
        update.Show()
        update.btnCreateUpdateScript.PerformClick()
        Return Program.CreateUpdateScript
    End Function

    ''' <summary>
    ''' Setting SelectedIndex loads that version's script into the editor. IndexOf gives -1 when the
    ''' folder is not listed, which selects nothing.
    ''' </summary>
    Private Shared Function OpenVersion() As CreateUpdateScript
        Dim editor As CreateUpdateScript = OpenEditor()
        editor.cmbVersionNo.SelectedIndex = editor.cmbVersionNo.Items.IndexOf(Version)
        Return editor
    End Function

    ''' <summary>
    ''' Writes count steps whose first parameter names their serial. For example, a count of 3 gives
    ''' Step1 to Step3 as records 1 to 3, so later asserts can see which record moved.
    ''' </summary>
    Private Sub WriteSteps(ByVal count As Integer)
        WriteScript(Script, Enumerable.Range(1, count).Select(Function(i) New String() {"Sql Statement", "Step" & i, "b", "c"}).ToArray())
    End Sub

    <Fact>
    Public Sub EditorListsVersionsAndShowsTheChosenScript()
        Directory.CreateDirectory(Make(Path.Combine("UpdateInfo", "2.146")))
        WriteScript(Script, {"Create Table", "Customers", "(ID int)", " "}, {"Alter Table", "ItemMaster", "Remarks", "varchar(50)"})
        Run(Sub()
                Dim editor As CreateUpdateScript = OpenEditor()
                ' The version list is sorted before comparing because its order is not asserted;
                ' the operations must appear in exactly this order.
                Assert.Equal({"2.146", "2.147"}, editor.cmbVersionNo.Items.Cast(Of String)().OrderBy(Function(n) n).ToArray())
                Assert.Equal({"Alter Table", "Create Table", "Copy File", "Copy Folder", "Sql Statement"}, editor.cmbOperation.Items.Cast(Of String)().ToArray())
                editor.cmbVersionNo.SelectedIndex = editor.cmbVersionNo.Items.IndexOf(Version)
                ' Each shown line joins the serial, operation and three parameters with spaces, so
                ' a blank parameter still leaves its separators. A carriage return may stay at the
                ' end of a line and is trimmed.
                Assert.Equal({"1 Create Table Customers (ID int)   ", "2 Alter Table ItemMaster Remarks varchar(50) "}, editor.rtfUpdateScriptDetails.Lines.Select(Function(l) l.TrimEnd(ChrW(13))).Take(2))
            End Sub)
    End Sub

    <Fact>
    Public Sub AddAppendsAtTheNextFreeSerial()
        ' Two records exist, so the next free serial is 3.
        WriteSteps(2)
        Run(Sub()
                Dim editor As CreateUpdateScript = OpenVersion()
                editor.cmbOperation.Text = "Copy File"
                editor.txtParameter1.Text = "\Reports"
                editor.txtParameter2.Text = "report.rpt"
                editor.btnAddToScript.PerformClick()
                Assert.Contains("3 Copy File \Reports report.rpt", editor.rtfUpdateScriptDetails.Text)
                Assert.Equal("4", editor.txtSrNo.Text)
            End Sub)
        ' Read only after Run returns, once the editor has closed the file. The empty third
        ' parameter gives the trailing bar.
        Assert.Equal("3|Copy File|\Reports|report.rpt|", ReadScript(Script)(2))
    End Sub

    <Fact>
    Public Sub SerialLoadsAStepThatAddWritesBack()
        WriteSteps(3)
        Run(Sub()
                Dim editor As CreateUpdateScript = OpenVersion()
                ' Focus, then leave: a serial past the end (9 with 3 records) is replaced by the
                ' next free one, 4. An existing serial (2) loads its record into the fields, and
                ' Add then overwrites record 2 in place rather than appending.
                Raise(editor.txtSrNo, "OnGotFocus", EventArgs.Empty)
                editor.txtSrNo.Text = "9"
                Raise(editor.txtSrNo, "OnLeave", EventArgs.Empty)
                Assert.Equal("4", editor.txtSrNo.Text)
                editor.txtSrNo.Text = "2"
                Raise(editor.txtSrNo, "OnLeave", EventArgs.Empty)
                Assert.Equal({"Sql Statement", "Step2", "b", "c"}, {editor.cmbOperation.Text, editor.txtParameter1.Text, editor.txtParameter2.Text, editor.txtParameter3.Text})
                editor.txtParameter1.Text = "Changed"
                editor.btnAddToScript.PerformClick()
            End Sub)
        Assert.Equal({"1|Sql Statement|Step1|b|c", "2|Sql Statement|Changed|b|c", "3|Sql Statement|Step3|b|c"}, ReadScript(Script))
    End Sub

    <Fact>
    Public Sub F8DeletesTheStepAndRenumbers()
        WriteSteps(4)
        Dim messages As List(Of String) = Run(
            Sub()
                Dim editor As CreateUpdateScript = OpenVersion()
                ' An empty serial deletes nothing and leaves no file open.
                editor.txtSrNo.Text = ""
                ' The confirmation is asked even for an empty serial. Answered Yes, it deletes
                ' nothing, as the final file shows.
                Raise(editor.cmbOperation, "OnKeyDown", New KeyEventArgs(Keys.F8))
                editor.txtSrNo.Text = "2"
                Raise(editor.cmbOperation, "OnKeyDown", New KeyEventArgs(Keys.F8))
                Assert.StartsWith("1 Sql Statement Step1", editor.rtfUpdateScriptDetails.Text)
                Assert.Contains("2 Sql Statement Step3", editor.rtfUpdateScriptDetails.Text)
            End Sub, "Yes", "Yes")
        Assert.Equal({"Are you sure Do you want to delete", "Are you sure Do you want to delete"}, messages)
        ' Deleting record 2 of 4 leaves three: Step3 and Step4 move down and are renumbered 2 and
        ' 3.
        Assert.Equal({"1|Sql Statement|Step1|b|c", "2|Sql Statement|Step3|b|c", "3|Sql Statement|Step4|b|c"}, ReadScript(Script))
    End Sub

    <Fact>
    Public Sub LeavingOperationOnAlterTableFillsTheTables()
        Run(Sub()
                Dim editor As CreateUpdateScript = OpenVersion()
                editor.cmbOperation.Text = "Alter Table"
                ' Leaving twice must not add the table list a second time.
                Raise(editor.cmbOperation, "OnLeave", EventArgs.Empty)
                Raise(editor.cmbOperation, "OnLeave", EventArgs.Empty)
                Assert.Equal(44, editor.txtParameter1.Items.Count)
                Assert.Equal("ItemMaster", editor.txtParameter1.Items(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub LeavingANewVersionNameMakesItsFolder()
        ' Registered before it exists, so the folder that leaving the combo box creates is removed
        ' afterwards.
        Dim created As String = Make(Path.Combine("UpdateInfo", "2.148"))
        Run(Sub()
                Dim editor As CreateUpdateScript = OpenEditor()
                editor.cmbVersionNo.Text = "2.148"
                Raise(editor.cmbVersionNo, "OnLeave", EventArgs.Empty)
            End Sub)
        Assert.True(Directory.Exists(created))
    End Sub

    <Fact>
    Public Sub CreateFromStructureDatabaseWritesTheThreeScripts()
        ' 50 characters long, too long for one parameter. The rebuild splits it over the three
        ' parameters as 16, 16 and the remaining 18.
        Dim longScript As String = "Update ItemMaster Set Remarks='checked' Where ID>0"
        Dim database As String = Make(Path.Combine("Structure DB", "StructureDB.mdb"))
        ' A SQLite file built from the schema shipped beside the program. The PreScript rows come
        ' out in the opposite order to insertion, the fields by their first column, and the empty
        ' PostScript row gives no Sql Statement step.
        MakeDatabase(database, File.ReadAllText(Path.Combine(AppDir, "Structure DB", "StructureDB.sql")),
                     "Insert into PreScriptMaster Values('Delete From Temp'), ('Create Index A on B(C)')",
                     "Insert into TablesMaster Values('Customers', '(ID int)', 146), ('Suppliers', '(ID int)', 147)",
                     "Insert into FieldsMaster Values(2, 'Customers', 'Phone', 'varchar(20)', 147), (1, 'Customers', 'Name', 'varchar(30)', 146)",
                     "Insert into PostScriptMaster Values('" & longScript.Replace("'", "''") & "', '\Update\a.rpt', '\Reports'), ('', '\Update\b.rpt', '\Reports')")
        ' Older, longer files: the rebuild leaves none of their records.
        Dim old As String() = {"Sql Statement", "a", "b", "c"}
        ' Nine old steps and three old records in each other file. A script of exactly 7 records
        ' proves that the rebuild truncates instead of overwriting from the start.
        WriteSteps(9)
        WriteScript(Path.Combine(folder, "UpdateFiles.text"), old, old, old)
        WriteScript(Path.Combine(folder, "Script" & Version & ".text"), old, old, old)
        Run(Sub()
                Dim editor As CreateUpdateScript = OpenVersion()
                editor.BtnCreateFromDB.PerformClick()
            End Sub)
        Dim written As String() = ReadScript(Script)
        Assert.Equal({"1|Sql Statement|Create Index A on B(C)| | ", "2|Sql Statement|Delete From Temp| | ",
                      "3|Create Table|Customers|(ID int)| ", "4|Create Table|Suppliers|(ID int)| ",
                      "5|Alter Table|Customers|Name|varchar(30)", "6|Alter Table|Customers|Phone|varchar(20)"}, written.Take(6))
        Assert.Equal(7, written.Length)
        Dim parts As String() = written(6).Split("|"c)
        Assert.Equal({"7", "Sql Statement"}, parts.Take(2))
        Assert.Equal(longScript, parts(2) & parts(3) & parts(4))
        Assert.Equal({16, 16}, {parts(2).Length, parts(3).Length})
        Assert.Equal({"1|Update Files|\Update\a.rpt|\Reports| ", "2|Update Files|\Update\b.rpt|\Reports| "}, ReadScript(Path.Combine(folder, "UpdateFiles.text")))
        ' Only the rows with version 147 go into the script for 2.147.
        Assert.Equal({"1|Create Table|Suppliers|(ID int)| ", "2|Alter Table|Customers|Phone|varchar(20)"}, ReadScript(Path.Combine(folder, "Script" & Version & ".text")))
    End Sub

    <Fact>
    Public Sub AFailedRebuildShowsTheError()
        Dim database As String = Make(Path.Combine("Structure DB", "StructureDB.mdb"))
        ' Each Run calls this on a fresh thread, so each call gets new default forms.
        Dim rebuild As Action = Sub() OpenVersion().BtnCreateFromDB.PerformClick()
        ' No structure database: the rebuild stops at once with the error.
        Assert.Matches("^-?\d+ \S", Assert.Single(Run(rebuild)))
        ' One without the version columns: the whole script is written, the version script fails.
        MakeDatabase(database, File.ReadAllText(Path.Combine(AppDir, "Structure DB", "StructureDB.sql")), "Alter Table TablesMaster Rename Column version To release")
        Dim messages As List(Of String) = Run(rebuild)
        ' The whole script is written and its message comes first; the second message is the error
        ' from the version script, which names the missing column.
        Assert.Equal(2, messages.Count)
        Assert.Matches("^-?\d+ \S", messages(1))
        Assert.Contains("version", messages(1))
    End Sub
End Class
