Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports TransactionTest
Imports Xunit

''' <summary>ParentForm with its real business objects and child dialogs, on a database made from the program's schema.</summary>
Public Class ParentFormTests
    Implements IDisposable

    ' One row a parent, with the names of the children that carry its key.
    Private Const StoredRows = "SELECT group_concat(p_Name || ':' || ifnull(c1_Name, '') || ':' || ifnull(c2_Name, ''), ',') " & _
        "FROM Parent LEFT JOIN Child_1 ON c1_p_pk = p_pk LEFT JOIN Child_2 ON c2_p_pk = p_pk"

    Private ReadOnly _Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly _Form As ParentForm

    Public Sub New()
        File.Delete(Path.Combine(_Folder, "TranTestDB.db"))
        Query(File.ReadAllText(Path.Combine(_Folder, "TranTestDB.sql")))
        ' AppMain.SetDataSources is private and shared, so reflection finds it and invokes it with
        ' no arguments before ParentForm is built; if it were renamed, GetMethod would return
        ' Nothing and the constructor would fail with a NullReferenceException.
        GetType(AppMain).GetMethod("SetDataSources", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        _Form = New ParentForm()
        ' Show keeps the form modeless, so the tests can set its controls and click its buttons
        ' directly.
        _Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing closes the form, so the next test's AddChild cannot take a leftover window for
        ' a dialog.
        _Form.Dispose()
    End Sub

    ''' <summary>
    ''' Each call opens its own connection and returns the first column of the first row;
    ''' Convert.ToString turns a null or DBNull result into "", so statements without rows, and
    ''' group_concat over an empty Parent, give "".
    ''' </summary>
    Private Function Query(ByVal sql As String) As String
        Using connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("TransactionTest").ConnectionString)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = sql
                Return Convert.ToString(command.ExecuteScalar())
            End Using
        End Using
    End Function

    Private Sub Click(ByVal button As String)
        ' The name is looked up among the form's top-level controls only. PerformClick runs the
        ' handler synchronously, so a dialog opened with ShowDialog blocks here until it closes.
        CType(_Form.Controls(button), Button).PerformClick()
    End Sub

    ' Clicks an 'Add Child' button; a timer types the name into the dialog, then clicks OK or closes it.
    Private Sub AddChild(ByVal button As String, ByVal name As String, ByVal ok As Boolean)
        ' A Windows Forms timer ticks on the UI thread, and the dialog's modal loop keeps
        ' dispatching those ticks while Click is blocked.
        Using timer As New Timer() With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' Any open form other than _Form is taken to be the dialog.
                                       For Each dialog As Form In Application.OpenForms
                                           If dialog IsNot _Form Then
                                               ' Stopping first keeps later ticks from acting on
                                               ' this window again while it closes.
                                               timer.Stop()
                                               dialog.Controls("Textbox1").Text = name
                                               If ok Then CType(dialog.Controls("btnOK"), Button).PerformClick() Else dialog.Close()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            ' The timer must start before the click, because Click returns only after the dialog
            ' is gone.
            timer.Start()
            Click(button)
        End Using
    End Sub

    Private Sub EnterParentAndChildren()
        _Form.Controls("Textbox1").Text = "Pat"
        AddChild("btnChild1", "Kid1", True)
        AddChild("btnChild2", "Kid2", True)
    End Sub

    <Fact>
    Public Sub TheProgramOpensParentForm()
        ' On a display of its own, where no window of the tests' can answer.
        Dim script = "mono TransactionTest.exe & timeout 30 xdotool search --sync --name ParentForm; found=$?; kill $!; exit $found"
        ' xvfb-run -a picks a free display; xdotool waits up to 30 seconds for a window named
        ' ParentForm, the program ($!) is then killed, and xdotool's status (0 when found, 124
        ' from timeout) becomes the exit code.
        Using program = Process.Start(New ProcessStartInfo("xvfb-run", "-a sh -c '" & script & "'") With {.UseShellExecute = False, .WorkingDirectory = _Folder})
            program.WaitForExit()
            Assert.Equal(0, program.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub SaveNoTransactionStoresTheParentAndEachChildWithItsKey()
        EnterParentAndChildren()
        Click("btnSaveNotransaction")
        ' "Pat:Kid1:Kid2" needs exactly one parent and one row in each child table holding that
        ' parent's key; a child with another key would leave "Pat::".
        Assert.Equal("Pat:Kid1:Kid2", Query(StoredRows))
    End Sub

    <Fact>
    Public Sub SaveOnTransactionStoresTheParentOnce()
        EnterParentAndChildren()
        Click("btnSaveOnTransaction")
        ' A second Parent row would append ",Pat::", so this also proves a single insert.
        Assert.Equal("Pat:Kid1:Kid2", Query(StoredRows))
    End Sub

    <Fact>
    Public Sub AChildDialogClosedWithoutOkLeavesNoRow()
        _Form.Controls("Textbox1").Text = "Pat"
        AddChild("btnChild1", "Kid1", False)
        Click("btnSaveNotransaction")
        ' "Pat::" shows that the cancelled dialog added no Child_1 row.
        Assert.Equal("Pat::", Query(StoredRows))
    End Sub

    <Fact>
    Public Sub AFailedSaveOnTransactionIsRolledBackAndCanBeTriedAgain()
        ' With Child_2 renamed, the save fails when it writes the second child.
        Query("ALTER TABLE Child_2 RENAME TO Hidden")
        EnterParentAndChildren()
        Dim failure = Assert.Throws(Of ArgumentException)(Sub() Click("btnSaveOnTransaction"))
        Assert.Contains("no such table: Child_2", failure.Message)
        ' "0" means the rollback removed any Parent or Child_1 row the failed attempt wrote.
        Assert.Equal("0", Query("SELECT (SELECT count(*) FROM Parent) + (SELECT count(*) FROM Child_1)"))

        Query("ALTER TABLE Hidden RENAME TO Child_2")
        ' Another connection's write transaction keeps TransactionBegin out after the database's timeout; that failure has no inner exception.
        Using writer As New SqliteConnection(ConfigurationManager.ConnectionStrings("TransactionTest").ConnectionString)
            writer.Open()
            Using command = writer.CreateCommand()
                ' BEGIN IMMEDIATE takes SQLite's write lock at once, so no other connection can
                ' start writing until this one ends.
                command.CommandText = "BEGIN IMMEDIATE"
                command.ExecuteNonQuery()
            End Using
            failure = Assert.Throws(Of ArgumentException)(Sub() Click("btnSaveOnTransaction"))
            Assert.Contains("database is locked", failure.Message)
        End Using
        ' With the table back and no lock, a third attempt must succeed, so neither failure left
        ' the save unable to retry.
        Click("btnSaveOnTransaction")
        Assert.Equal("Pat:Kid1:Kid2", Query(StoredRows))
    End Sub

End Class
