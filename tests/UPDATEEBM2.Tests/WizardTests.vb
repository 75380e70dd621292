Imports System.IO
Imports Microsoft.Win32
Imports UPDATEEBM2

' The update jobs, U1-U8, run through the forms as the program shows them. The report database
' sits at Module1's fixed path, which the stand-in maps to /EASY BUSINESS MANAGER/ReportDB.mdb.
Public Class WizardTests
    Inherits Scratch

    Private Const ReportDb As String = "/EASY BUSINESS MANAGER/ReportDB.mdb"
    Private Const KeyPath As String = "Software\ess\Easy Business Manager 2"
    Private Shared ReadOnly Steps As String()() = {
        New String() {"Create Table", "Customers", "(ID int, Name varchar(30))", " "},
        New String() {"Alter Table", "ItemMaster", "Remarks", "varchar(50)"},
        New String() {"Sql Statement", "Insert into ItemMaster(ID) ", "Values", "(7)"},
        New String() {"Sql Statement", "Insert into NoSuchTable(ID) ", "Values", "(1)"},
        New String() {"Copy File", "\Target", "readme.txt", ""},
        New String() {"Copy Folder", "\Target", "Docs", ""}}

    Private Function MainDatabase(ByVal name As String, Optional ByVal folder As String = Nothing) As String
        Dim path As String = If(folder Is Nothing, Make(name), IO.Path.Combine(folder, name))
        MakeDatabase(path, "Create Table ItemMaster(ID int, Remarks2 text)", "Insert into ItemMaster(ID) Values(1)")
        Return path
    End Function

    Private Sub MakeReportDatabase()
        Directory.CreateDirectory(Make(IO.Path.GetDirectoryName(ReportDb)))
        MakeDatabase(Make(ReportDb))
    End Sub

    ' The script, the files that it copies and the program file, beside the program.
    Private Sub MakeUpdate(ByVal scriptName As String, ByVal programFolder As String)
        WriteScript(Make(scriptName), Steps)
        Directory.CreateDirectory(Make("Target"))
        Directory.CreateDirectory(IO.Path.Combine(Make("Update"), "Docs"))
        File.WriteAllText(IO.Path.Combine(AppDir, "Update", "readme.txt"), "read me")
        File.WriteAllText(IO.Path.Combine(AppDir, "Update", "Docs", "guide.txt"), "guide")
        Directory.CreateDirectory(Make(programFolder))
        File.WriteAllText(IO.Path.Combine(AppDir, programFolder, "EBMInventory.exe"), "new program")
        Make("EBMInventory.exe")
    End Sub

    Private Shared Sub AssertUpdated(ByVal database As String)
        Assert.Equal(147L, Query(database, "Select MinorVersionNo From versioninfo"))
        Assert.Equal(0L, Query(database, "Select count(*) From Customers"))
        Assert.Equal("", Query(database, "Select Remarks From ItemMaster Where ID=1"))
        Assert.Equal(1L, Query(database, "Select count(*) From ItemMaster Where ID=7"))
    End Sub

    Private Shared Function Click(ByVal form As Form, ByVal button As String) As Form
        form.Show()
        Find(Of Button)(form, button).PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub U1_WizardListsTheDatabasesBesideTheProgram()
        MakeDatabase(Make("One.mdb"))
        MakeDatabase(Make("Two.mdb"))
        Run(Sub()
                Dim form As frmUpdateOnline = Global.UPDATEEBM2.My.MyProject.Forms.frmUpdateOnline
                form.Show()
                Assert.Equal({"One.mdb", "Two.mdb"}, Items(Find(Of ListBox)(form, "lstDetectedDatabases")).OrderBy(Function(n) n).ToArray())
                Assert.EndsWith("V 2.147", Find(Of Label)(form, "Label4").Text)
                Dim types As ComboBox = Find(Of ComboBox)(form, "cmbUpdateType")
                Assert.Equal({"Complete", "2.147"}, types.Items.Cast(Of String)().ToArray())
                Assert.Equal("Complete", types.Text)
                form.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub U8_UpdateFormListsTheDatabasesAndShowsTheProgramFolder()
        MakeDatabase(Make("One.mdb"))
        Run(Sub()
                Dim form As frmUpdate = Global.UPDATEEBM2.My.MyProject.Forms.frmUpdate
                form.Show()
                Assert.Equal(AppDir, form.TextBox1.Text)
                Assert.Equal({"One.mdb"}, Items(form.ListBox1))
                form.Close()
            End Sub)
    End Sub
End Class
