Imports System.IO
Imports Microsoft.Win32
Imports UPDATEEBM2

' The update jobs run through the forms as the program shows them. The report database
' sits at Module1's fixed path, which the stand-in maps to /EASY BUSINESS MANAGER/ReportDB.mdb.
Public Class WizardTests
    Inherits Scratch

    ''' <summary>
    ''' An absolute path: Make leaves it unchanged, since Path.Combine keeps a rooted second part,
    ''' so it is still removed after the test.
    ''' </summary>
    Private Const ReportDb As String = "/EASY BUSINESS MANAGER/ReportDB.mdb"
    ''' <summary>
    ''' The key under LocalMachine whose AppPath value the automatic update reads.
    ''' </summary>
    Private Const KeyPath As String = "Software\ess\Easy Business Manager 2"
    ''' <summary>
    ''' Covers all five operations. The third step inserts ID 7. The fourth names a table that does
    ''' not exist, so it fails and is listed. The Sql Statement text is its parameters joined by
    ''' spaces, which gives the double space after "(ID)".
    ''' </summary>
    Private Shared ReadOnly Steps As String()() = {
        New String() {"Create Table", "Customers", "(ID int, Name varchar(30))", " "},
        New String() {"Alter Table", "ItemMaster", "Remarks", "varchar(50)"},
        New String() {"Sql Statement", "Insert into ItemMaster(ID) ", "Values", "(7)"},
        New String() {"Sql Statement", "Insert into NoSuchTable(ID) ", "Values", "(1)"},
        New String() {"Copy File", "\Target", "readme.txt", ""},
        New String() {"Copy Folder", "\Target", "Docs", ""}}

    ''' <summary>
    ''' Without a folder the file sits beside the program and is registered; in a folder it goes
    ''' when that folder is removed. ItemMaster has Remarks2 but no Remarks, so the Alter Table step
    ''' has a column to add.
    ''' </summary>
    Private Function MainDatabase(ByVal name As String, Optional ByVal folder As String = Nothing) As String
        Dim path As String = If(folder Is Nothing, Make(name), IO.Path.Combine(folder, name))
        MakeDatabase(path, "Create Table ItemMaster(ID int, Remarks2 text)", "Insert into ItemMaster(ID) Values(1)")
        Return path
    End Function

    Private Sub MakeReportDatabase()
        ' The folder is registered before the file, so the file is deleted first on Dispose.
        Directory.CreateDirectory(Make(IO.Path.GetDirectoryName(ReportDb)))
        MakeDatabase(Make(ReportDb))
    End Sub

    ' The script, the files that it copies and the program file, beside the program.
    Private Sub MakeUpdate(ByVal scriptName As String, ByVal programFolder As String)
        WriteScript(Make(scriptName), Steps)
        Directory.CreateDirectory(Make("Target"))
        ' Update is the source of the copy steps: readme.txt for Copy File and Docs for Copy
        ' Folder, both copied into Target.
        Directory.CreateDirectory(IO.Path.Combine(Make("Update"), "Docs"))
        File.WriteAllText(IO.Path.Combine(AppDir, "Update", "readme.txt"), "read me")
        File.WriteAllText(IO.Path.Combine(AppDir, "Update", "Docs", "guide.txt"), "guide")
        Directory.CreateDirectory(Make(programFolder))
        File.WriteAllText(IO.Path.Combine(AppDir, programFolder, "EBMInventory.exe"), "new program")
        ' Registers the program file beside the program, which the update writes, so it is removed
        ' afterwards.
        Make("EBMInventory.exe")
    End Sub

    ''' <summary>
    ''' Checks that version 147 was recorded, that Customers was created empty, that the existing
    ''' row's new Remarks column reads back as an empty string, and that the insert ran exactly
    ''' once.
    ''' </summary>
    Private Shared Sub AssertUpdated(ByVal database As String)
        Assert.Equal(147L, Query(database, "Select MinorVersionNo From versioninfo"))
        Assert.Equal(0L, Query(database, "Select count(*) From Customers"))
        Assert.Equal("", Query(database, "Select Remarks From ItemMaster Where ID=1"))
        Assert.Equal(1L, Query(database, "Select count(*) From ItemMaster Where ID=7"))
    End Sub

    Private Shared Sub Click(ByVal form As Form, ByVal button As Button)
        form.Show()
        button.PerformClick()
    End Sub

    <Fact>
    Public Sub WizardListsTheDatabasesBesideTheProgram()
        MakeDatabase(Make("One.mdb"))
        MakeDatabase(Make("Two.mdb"))
        Run(Sub()
                Dim form As frmUpdateOnline = Program.frmUpdateOnline
                form.Show()
                ' Sorted because the listing order is not asserted.
                Assert.Equal({"One.mdb", "Two.mdb"}, Items(form.lstDetectedDatabases).OrderBy(Function(n) n).ToArray())
                Assert.EndsWith("V 2.147", form.Label4.Text)
                Dim types As ComboBox = form.cmbUpdateType
                Assert.Equal({"Complete", "2.147"}, types.Items.Cast(Of String)().ToArray())
                Assert.Equal("Complete", types.Text)
                form.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ChosenFolderReplacesBothLists()
        MakeDatabase(Make("One.mdb"))
        Dim folder As String = Make("Chosen")
        Directory.CreateDirectory(folder)
        MakeDatabase(Path.Combine(folder, "Other.mdb"))
        Dim messages As List(Of String) = Run(
            Sub()
                Dim form As frmUpdateOnline = Program.frmUpdateOnline
                form.Show()
                ' The two clicks open the folder dialog, answered Cancel and then OK. Cancel
                ' leaves the list unchanged; OK with Chosen selected replaces both lists, and the
                ' two dialogs are the two messages.
                Raise(form.Label2, "OnClick", EventArgs.Empty)
                Assert.Equal({"One.mdb"}, Items(form.lstDetectedDatabases))
                form.FD1.SelectedPath = folder
                Raise(form.Label2, "OnClick", EventArgs.Empty)
                Assert.Equal({"Other.mdb"}, Items(form.lstDetectedDatabases))
                Assert.Equal({"Other.mdb"}, Items(form.ListBox1))
                form.Close()
            End Sub, "Cancel", "OK")
        Assert.Equal(2, messages.Count)
    End Sub

    <Fact>
    Public Sub CompleteUpdateRunsTheScriptOnEachDatabase()
        Dim databases As String() = {MainDatabase("One.mdb"), MainDatabase("Two.mdb")}
        MakeReportDatabase()
        MakeUpdate("UpdateScript.text", "Update")
        Dim errors As String() = Nothing
        Dim closed As Boolean
        Dim messages As List(Of String) = Run(
            Sub()
                Dim form As frmUpdateOnline = Program.frmUpdateOnline
                form.Show()
                ' Runs the full script on both main databases and on the report database. The
                ' report database has no ItemMaster, so its insert fails there (R-Db) but not in
                ' the main databases; the NoSuchTable step fails in the main ones (M-Db).
                Click(form, form.btnNewUpdate)
                errors = Items(form.lstException)
                closed = form.IsDisposed
            End Sub)
        For Each database As String In databases
            AssertUpdated(database)
        Next
        Assert.Equal(0L, Query(ReportDb, "Select count(*) From Customers"))
        Assert.Contains(" M-Db SQLST Insert into NoSuchTable(ID)  Values (1)", errors)
        Assert.Contains(" R-Db SQLST Insert into ItemMaster(ID)  Values (7)", errors)
        Assert.DoesNotContain(" M-Db SQLST Insert into ItemMaster(ID)  Values (7)", errors)
        Assert.Equal("read me", File.ReadAllText(IO.Path.Combine(AppDir, "Target", "readme.txt")))
        Assert.Equal("guide", File.ReadAllText(IO.Path.Combine(AppDir, "Target", "Docs", "guide.txt")))
        Assert.Equal("new program", File.ReadAllText(IO.Path.Combine(AppDir, "EBMInventory.exe")))
        Assert.Equal({"Data and Application update Completed Successfully."}, messages)
        ' The form disposes itself once the success message is answered.
        Assert.True(closed)
    End Sub

    <Fact>
    Public Sub VersionUpdateRunsTheVersionScript()
        Dim database As String = MainDatabase("One.mdb")
        MakeReportDatabase()
        ' The version update reads "Script2.147.Text" beside the program, not UpdateScript.text.
        WriteScript(Make("Script2.147.Text"), Steps(0))
        Dim messages As List(Of String) = Run(
            Sub()
                Dim form As frmUpdateOnline = Program.frmUpdateOnline
                form.Show()
                form.cmbUpdateType.Text = "2.147"
                Click(form, form.btnNewUpdate)
            End Sub)
        Assert.Equal(0L, Query(database, "Select count(*) From Customers"))
        Assert.Equal(147L, Query(database, "Select MinorVersionNo From versioninfo"))
        Assert.Equal({"Only Data update completed Successfully."}, messages)
    End Sub

    <Fact>
    Public Sub UpdatedDatabaseIsSkippedOnNoAndReverifiedOnYes()
        Dim database As String = MainDatabase("One.mdb")
        ' Marks the database as already at 147.
        Query(database, "Create Table versioninfo(Companyid int,MajorVersionNo smallint,MinorVersionNO smallint)")
        Query(database, "Insert into versioninfo Values(0,2,147)")
        MakeReportDatabase()
        WriteScript(Make("UpdateScript.text"), Steps(0), Steps(1))
        Dim update As Action = Sub() Click(Program.frmUpdateOnline, Program.frmUpdateOnline.btnNewUpdate)
        ' "No" skips the database, so Customers is never created, yet the run still reports
        ' completion.
        Dim messages As List(Of String) = Run(update, "No")
        Assert.Equal({"You have already updated database. Reverify its structure?", "Only Data update completed Successfully."}, messages)
        Assert.Equal(0L, Query(database, "Select count(*) From sqlite_master Where name='Customers'"))

        ' Customers already exists, so the Yes run's checks are about ItemMaster getting its
        ' Remarks column on reverifying.
        Query(database, "Create Table Customers(ID int)")
        messages = Run(update, "Yes")
        Assert.Equal("You have already updated database. Reverify its structure?", messages(0))
        Assert.Equal("", Query(database, "Select Remarks From ItemMaster"))
        Assert.Equal(147L, Query(database, "Select MinorVersionNo From versioninfo"))
    End Sub

    <Fact>
    Public Sub MissingReportDatabaseStopsTheUpdateWithTheError()
        Assert.False(File.Exists(ReportDb))
        Dim database As String = MainDatabase("One.mdb")
        WriteScript(Make("UpdateScript.text"), Steps(0))
        Dim closed As Boolean
        Dim messages As List(Of String) = Run(
            Sub()
                Dim form As frmUpdateOnline = Program.frmUpdateOnline
                Click(form, form.btnNewUpdate)
                closed = form.IsDisposed
            End Sub)
        Assert.Single(messages)
        ' A single message: a number, the text, then the block reached. The form closes, and
        ' versioninfo never appears in the main database, so the update stopped before touching
        ' it.
        Assert.Matches("^-?\d+ .+  Block:\d+$", messages(0))
        Assert.True(closed)
        Assert.Equal(0L, Query(database, "Select count(*) From sqlite_master Where name='versioninfo'"))
    End Sub

    <Fact>
    Public Sub NewUpdateFormUpdatesAndCopiesTheProgramFromFiles()
        Dim database As String = MainDatabase("One.mdb")
        MakeReportDatabase()
        ' Here the program file comes from Files instead of Update.
        MakeUpdate("UpdateScript.text", "Files")
        Dim closed As Boolean
        Run(Sub()
                Dim form As frmNewUpdate = Program.frmNewUpdate
                form.Show()
                Assert.Equal({"One.mdb"}, Items(form.lstDetectedDatabases))
                Click(form, form.btnNewUpdate)
                closed = form.IsDisposed
            End Sub)
        AssertUpdated(database)
        Assert.Equal("new program", File.ReadAllText(IO.Path.Combine(AppDir, "EBMInventory.exe")))
        Assert.True(closed)
    End Sub

    <Fact>
    Public Sub UpdateFormRunsNewUpdateAndAutoUpdate()
        Dim database As String = MainDatabase("One.mdb")
        MakeReportDatabase()
        WriteScript(Make("UpdateScript.text"), Steps)
        Run(Sub()
                Dim form As frmUpdate = Program.frmUpdate
                form.Show()
                Assert.Equal(AppDir, form.TextBox1.Text)
                Assert.Equal({"One.mdb"}, Items(form.ListBox1))
                Click(form, form.btnNewUpdate)
                ' The failed steps are listed, and selecting one shows the total in
                ' lblTotalErrors.
                Assert.Equal(3, form.lstException.Items.Count)
                form.lstException.SelectedIndex = 0
                Assert.Equal("3", form.lblTotalErrors.Text)
                form.Close()
            End Sub)
        AssertUpdated(database)

        Dim folder As String = Make("Installed")
        Directory.CreateDirectory(folder)
        ' The database in the folder that AppPath names; the automatic update finds it there
        ' rather than beside the program.
        Dim library As String = MainDatabase("CD Libralary.mdb", folder)
        Dim keyExisted As Boolean = Registry.LocalMachine.OpenSubKey("Software\ess") IsNot Nothing
        Registry.LocalMachine.CreateSubKey(KeyPath).SetValue("AppPath", folder)
        Try
            Run(Sub() Click(Program.frmUpdate, Program.frmUpdate.btnAutoUPdate))
        Finally
            ' Removes only what the test added: the whole parent key when it did not exist before,
            ' otherwise just KeyPath.
            If keyExisted Then Registry.LocalMachine.DeleteSubKeyTree(KeyPath) Else Registry.LocalMachine.DeleteSubKeyTree("Software\ess")
        End Try
        AssertUpdated(library)
    End Sub

    ' A check that cannot be made fails the update, rather than answering "missing".
    <Fact>
    Public Sub ExistenceChecksThatFailAreNotAnsweredNo()
        Dim database As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MainDatabase("One.mdb")
        Assert.ThrowsAny(Of Exception)(Function() Module1.DoesFieldExist("NoSuchTable", "ID", database))
        ' A missing database file must also throw, not give False.
        Assert.ThrowsAny(Of Exception)(Function() Module1.DoesTableExist("ItemMaster", database.Replace("One.mdb", "Missing.mdb")))
    End Sub
End Class
