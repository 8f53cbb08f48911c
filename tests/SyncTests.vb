Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite
Imports Mono.Unix

' Runs in a working folder laid out as stubs/start lays out the Max install.
Public Class SyncTests
    Implements IDisposable

    ''' <summary>
    ''' Read before the constructor changes the working folder; the fixtures gmaxsetup.xml and
    ''' vat.sql are read from here, and Dispose goes back here so the next test reads the same Home.
    ''' </summary>
    Private ReadOnly Home As String = Directory.GetCurrentDirectory()

    ''' <summary>
    ''' A new random folder for each test instance, so no test sees files that another one left.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()

        ' "C:" is an ordinary folder name here, so that the Windows-style paths used by the tests
        ' and by Form1 resolve inside Folder once it is the working folder.
        Directory.CreateDirectory(Folder & "/C:/MaxShare")
        Directory.CreateDirectory(Folder & "/C:/Program Files (x86)/Max/Programs")
        File.Copy(Path.Combine(Home, "gmaxsetup.xml"), Folder & "/C:/Program Files (x86)/Max/Programs/gmaxsetup.xml")
        ' Done last, after the copy that still needs Home's fixtures.
        Directory.SetCurrentDirectory(Folder)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        Directory.SetCurrentDirectory(Home)
        ' Recursive, so the databases a test made go with the folder.
        Directory.Delete(Folder, True)

    End Sub

    Private Sub MakeDatabase(Name As String)

        ' Without FailIfMissing, the file is created, then filled from vat.sql.
        Using Conn As New SqliteConnection("Data Source=C:/MaxShare/" & Name)
            Conn.Open()
            Using Cmd As New SqliteCommand(File.ReadAllText(Path.Combine(Home, "vat.sql")), Conn)
                Cmd.ExecuteNonQuery()
            End Using
        End Using

    End Sub

    ' The Status of each sample row, in the order of vat.sql: 0 with a receipt, 0 without, 2 with.
    Private Function Statuses(Name As String) As String

        ' FailIfMissing makes a check of a file that was never made throw, instead of creating an
        ' empty one.
        Using Conn As New SqliteConnection("Data Source=C:/MaxShare/" & Name & ";FailIfMissing=True")
            Conn.Open()
            ' group_concat joins the rows with commas in Id order, giving for instance "1,0,2".
            Using Cmd As New SqliteCommand("SELECT group_concat(Status) FROM (SELECT Status FROM tblVatSubmissions ORDER BY Id)", Conn)
                Return CStr(Cmd.ExecuteScalar())
            End Using
        End Using

    End Function

    ' Form1's UpdateDB with the connection string that btFindSync_Click builds for the file picked.
    Private Sub FindSync(Picked As String)

        Try
            ' Form1 stays closed: only the update runs. The backslashes in Data Source become
            ' slashes when the connection opens.
            GetType(Form1).GetMethod("UpdateDB", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New Form1, {"Provider=Microsoft.Jet.OleDB.4.0;Data Source=" & Picked & ";Jet OLEDB:System database=c:\maxshare\Gmax.mdw;User ID=<user id>;Password=<password>"})
        Catch Err As TargetInvocationException
            ' Reflection wraps the error, so the inner one is rethrown for Assert.ThrowsAny to
            ' see.
            Throw Err.InnerException
        End Try

    End Sub

    <Fact>
    Public Sub FindSyncMarksJustTheRowsWithAReceipt()

        MakeDatabase("Client1.mdb")

        FindSync("C:\MaxShare\Client1.mdb")

        ' Only the row with Status 0 and a receipt moves to 1; the row without a receipt keeps 0
        ' and the row with 2 keeps 2.
        Assert.Equal("1,0,2", Statuses("Client1.mdb"))

    End Sub

    ' An empty file has no tblVatSubmissions: the update fails, and the file must not stay open.
    <Fact>
    Public Sub FindSyncClosesTheDatabaseWhenTheUpdateFails()

        ' The file exists, so opening it passes, but the database it holds has no tables.
        File.WriteAllText("C:/MaxShare/Other.mdb", "")

        Assert.ThrowsAny(Of Exception)(Sub() FindSync("C:\MaxShare\Other.mdb"))
        ' Each entry in /proc/self/fd links to a file the process holds open, with its full path.
        Assert.DoesNotContain(Path.GetFullPath("C:/MaxShare/Other.mdb"), Directory.GetFiles("/proc/self/fd").Select(AddressOf UnixPath.TryReadLink))

    End Sub

    ' Cancels each window that the click opens, as a user would, and keeps their titles.
    <Fact>
    Public Sub FindSyncCancelledShowsNoError()

        Dim Form As New Form1
        Dim Shown As New List(Of String)
        Dim Canceller As New Timer With {.Interval = 500, .Enabled = True}
        AddHandler Canceller.Tick, Sub()
                                       ' The newest open window is taken to be the one the click
                                       ' just opened.
                                       Dim Dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                       ' Setting DialogResult closes a modal window, which lets
                                       ' PerformClick return.
                                       If Dialog IsNot Form Then Shown.Add(Dialog.Text) : Dialog.DialogResult = DialogResult.Cancel
                                   End Sub

        Form.Show()
        CType(Form.Controls("btFindSync"), Button).PerformClick()
        ' Stops the timer before it can fire during a later test.
        Canceller.Dispose()

        ' Just the picker opened: cancelling it led to no message box.
        Assert.Equal({"Find Database"}, Shown)

    End Sub

    <Fact>
    Public Sub SyncAllMarksEveryListedDatabase()

        MakeDatabase("Client1.mdb")
        MakeDatabase("Client2.mdb")

        ' Passes only if the copied gmaxsetup.xml lists both files.
        Call New Form1().ReadXML()

        Assert.Equal("1,0,2", Statuses("Client1.mdb"))
        Assert.Equal("1,0,2", Statuses("Client2.mdb"))

    End Sub

    <Fact>
    Public Sub SyncAllWithoutSetupFileFails()

        File.Delete("C:/Program Files (x86)/Max/Programs/gmaxsetup.xml")

        Assert.ThrowsAny(Of Exception)(Sub() Call New Form1().ReadXML())

    End Sub

    <Fact>
    Public Sub SyncAllKeepsTheDatabasesBeforeAMissingOne()

        MakeDatabase("Client1.mdb")

        ' Client2.mdb is not made here, so ReadXML throws, yet the rows already updated in
        ' Client1.mdb must stay updated.
        Assert.ThrowsAny(Of Exception)(Sub() Call New Form1().ReadXML())
        Assert.Equal("1,0,2", Statuses("Client1.mdb"))

    End Sub

End Class
