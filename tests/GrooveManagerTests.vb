<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test for each thing the program does, then the rules under them. Each test writes its own
''' database under the user profile, which the test command points at a temporary folder.
''' </summary>
Public Class GrooveManagerTests
    Implements IDisposable

    Private ReadOnly folderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ConfigurationManager.AppSettings("dbPath"))
    ''' <summary>
    ''' The database sits in a subfolder named 1, which MissingDatabaseSubfolderIsReported deletes.
    ''' </summary>
    Private ReadOnly dbPath As String = Path.Combine(folderPath, "1", "EntClientDb.edb")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own main window and a
    ''' freshly written database.
    ''' </summary>
    Private ReadOnly main As New frmMain()

    Public Sub New()
        ' Stops the test before the recursive delete unless folderPath lies under the temporary
        ' folder.
        Assert.StartsWith(Path.GetTempPath(), folderPath)
        If Directory.Exists(folderPath) Then Directory.Delete(folderPath, True)
        MakeDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The forms are copied to a list first, because disposing a form removes it from
        ' OpenForms. Disposing every open form keeps one test's windows out of the next test's
        ' searches of OpenForms.
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
    End Sub

    ' Two artists, the second without a ServiceMediaID, and three albums.
    Private Sub MakeDatabase(Optional imageUrl As Object = Nothing)
        Dim data As New DataSet()
        Dim artists = AddTable(data, "tblPerson", "ID,Name,SortName,SortNameOverride,SortNameGroupIndex,ServiceMediaID")
        artists.Rows.Add(1, "The Band", "Band", Nothing, 3, "id-1")
        artists.Rows.Add(2, "anna", Nothing, Nothing, 2, Nothing)
        Dim albums = AddTable(data, "tblAudioAlbum", "ID,ArtistID,Title,SortTitle,SortTitleOverride,SortTitleGroupIndex,ImageURL")
        ' imageUrl defaults to Nothing, which Rows.Add stores as DBNull;
        ' CoverComesFromAnImageOrAnAudioFilesEmbeddedPicture passes an image path here.
        albums.Rows.Add(10, 1, "First", "First", Nothing, 7, imageUrl)
        albums.Rows.Add(11, 1, "Second", "Second", Nothing, 20, Nothing)
        ' Album 20 is the only album of artist 2, which SelectingAnArtistShowsOnlyTheirAlbums
        ' relies on.
        albums.Rows.Add(20, 2, "Salt", "Salt", Nothing, 20, Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(dbPath))
        ' Written as XML with its schema, which is the form the stub's JetAttachDatabase reads
        ' back, so column types and the primary key survive.
        data.WriteXml(dbPath, XmlWriteMode.WriteSchema)
    End Sub

    Private Function AddTable(data As DataSet, name As String, columns As String) As DataTable
        Dim table = data.Tables.Add(name)
        For Each column In columns.Split(","c)
            ' ID, ArtistID and the group indexes are Integer; every other column is String.
            table.Columns.Add(column, If(column = "ID" OrElse column = "ArtistID" OrElse column.EndsWith("Index"), GetType(Integer), GetType(String)))
        Next
        ' The stub's TrySeek finds records by this key on ID.
        table.PrimaryKey = {table.Columns("ID")}
        Return table
    End Function

    Private Function Record(tableName As String, id As Integer) As DataRow
        ' Reads the table anew from the file, so an assertion sees what was written rather than a
        ' row in memory. Single throws unless exactly one record has that ID.
        Return ESE.GetTable(dbPath, tableName).Select("ID=" & id).Single()
    End Function

    ' Runs an action that shows a modal form and, from a timer, hands that form to answer.
    Private Shared Sub Answer(action As Action, answer As Action(Of Form))
        ' A Windows Forms timer ticks through the message loop that the modal form runs, so the
        ' tick reaches the form while action is still blocked in it.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    Dim shown = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                    If shown IsNot Nothing Then
                        ' Stopped before answer runs, so it cannot fire again during answer.
                        timer.Stop()
                        answer(shown)
                    End If
                End Sub
            timer.Start()
            action()
        End Using
    End Sub

    ' Runs an action that shows a message box, closes the box and gives its text.
    Private Shared Function AnswerMessageBox(action As Action) As String
        Dim text As String = Nothing
        Answer(action,
            Sub(box)
                ' Reads the box's text from its non-public msgbox_text field, so this works only
                ' where the message box is a form with that field.
                text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                box.Close()
            End Sub)
        Return text
    End Function

    <Fact>
    Public Sub StartLoadsArtistsAndAllAlbums()
        main.Show()

        Assert.Equal({"The Band", "anna"}, main.lstArtists.Items.Cast(Of DataRowView)().Select(Function(r) r("Name")))
        Assert.Equal(3, main.lstAlbums.Items.Count)
    End Sub

    <Fact>
    Public Sub MissingDatabaseFolderIsReportedAndTheWindowStaysUsable()
        ' With the whole folder gone, showing the window raises the message box that
        ' AnswerMessageBox reads.
        Directory.Delete(folderPath, True)

        Dim message = AnswerMessageBox(AddressOf main.Show)

        Assert.StartsWith("Groove database folder has not been created.", message)
        Assert.EndsWith("Path: " & folderPath, message)
        Assert.Equal(message, AnswerMessageBox(AddressOf main.GrooveDatabaseInfoToolStripMenuItem.PerformClick))
        MakeDatabase()
        ' After the database is written again, a reload fills the list, which shows the earlier
        ' error left the window usable.
        main.ReloadDatabaseToolStripMenuItem.PerformClick()
        Assert.Equal(2, main.lstArtists.Items.Count)

        ' Without the dbPath setting the error is shown too. Mono reads the settings once, so this
        ' runs in a domain of its own with an empty configuration.
        Dim configFile = Path.Combine(folderPath, "empty.config")
        File.WriteAllText(configFile, "<configuration/>")
        ' A domain whose configuration file is empty has no dbPath setting. ShowDatabaseInfo runs
        ' there and leaves the message text as domain data, which GetData reads back because the
        ' callback cannot return a value across domains.
        Dim domain = AppDomain.CreateDomain("no setting", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = configFile})
        domain.DoCallBack(AddressOf ShowDatabaseInfo)
        Assert.NotNull(domain.GetData("message"))
        AppDomain.Unload(domain)
    End Sub

    ''' <summary>
    ''' Shared, so the callback carries no test instance into the other domain.
    ''' </summary>
    Private Shared Sub ShowDatabaseInfo()
        Using main As New frmMain()
            AppDomain.CurrentDomain.SetData("message", AnswerMessageBox(AddressOf main.GrooveDatabaseInfoToolStripMenuItem.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub MissingDatabaseSubfolderIsReported()
        Directory.Delete(Path.GetDirectoryName(dbPath), True)

        Dim exc = Assert.Throws(Of DirectoryNotFoundException)(Function() main.GetDatabasePath())

        Assert.StartsWith("Groove database subfolder has not been created.", exc.Message)
    End Sub

    <Fact>
    Public Sub SelectingAnArtistShowsOnlyTheirAlbums()
        main.Show()

        main.lstArtists.SelectedIndex = 1

        Assert.Equal({"Salt"}, main.lstAlbums.Items.Cast(Of DataRowView)().Select(Function(r) r("Title")))
    End Sub

    <Fact>
    Public Sub ArtistSaveWritesNamesAndGroupIndexAndCancelWritesNothing()
        ' Row 1 of the view is anna, whose SortName and SortNameOverride are empty.
        Dim artist As New frmArtist(ESE.GetTable(dbPath, "tblPerson").DefaultView(1))
        artist.Show()
        Assert.Equal("anna", artist.txtName.Text)
        artist.txtSortName.Text = "Anna B"
        artist.txtSortNameOverride.Text = "Kay"
        artist.cmdSave.PerformClick()

        Dim saved = Record("tblPerson", 2)
        ' 12 is the index GetSortGroupIndex gives for these three boxes; the record is read from
        ' the file after the save.
        Assert.Equal({"anna", "Anna B", "Kay", 12}, {saved("Name"), saved("SortName"), saved("SortNameOverride"), saved("SortNameGroupIndex")})
        ' Save closed the form, and a form shown with Show is disposed when it closes.
        Assert.True(artist.IsDisposed)

        Dim cancelled As New frmArtist(ESE.GetTable(dbPath, "tblPerson").DefaultView(1))
        cancelled.Show()
        cancelled.txtName.Text = "Other"
        cancelled.cmdCancel.PerformClick()
        Assert.Equal("anna", Record("tblPerson", 2)("Name"))
    End Sub

    <Fact>
    Public Sub AlbumSaveWritesTitlesAndGroupIndex()
        Dim album As New frmAlbum(ESE.GetTable(dbPath, "tblAudioAlbum").DefaultView(2))
        album.Show()
        Assert.Equal({"Salt", "Salt", ""}, {album.txtName.Text, album.txtSortName.Text, album.txtSortNameOverride.Text})
        album.txtName.Text = "Ashes"
        album.txtSortName.Text = ""
        album.cmdSave.PerformClick()

        Dim saved = Record("tblAudioAlbum", 20)
        ' Clearing SortTitle stores an empty string, and the index follows from Title and the two
        ' empty names.
        Assert.Equal({"Ashes", "", "", 2}, {saved("Title"), saved("SortTitle"), saved("SortTitleOverride"), saved("SortTitleGroupIndex")})
    End Sub

    <Fact>
    Public Sub FailedAlbumSaveKeepsTheFormOpen()
        Dim albums = ESE.GetTable(dbPath, "tblAudioAlbum")
        ' Changing the ID in memory makes UpdateRow's seek miss, so the save throws.
        albums.Rows(0)("ID") = 99
        Dim album As New frmAlbum(albums.DefaultView(0))
        album.Show()

        Assert.Throws(Of InvalidOperationException)(Sub() album.cmdSave.PerformClick())

        Assert.True(album.Visible)
        Assert.Equal("First", Record("tblAudioAlbum", 10)("Title"))
    End Sub

    <Fact>
    Public Sub CoverComesFromAnImageOrAnAudioFilesEmbeddedPicture()
        Dim jpg = Path.Combine(folderPath, "cover.jpg")
        Using stream = File.Create(jpg), picture As New Bitmap(8, 8)
            picture.Save(stream, Imaging.ImageFormat.Jpeg)
        End Using
        ' Three empty MPEG-1 layer III frames, without a picture and then with the one above.
        Dim mp3 = Path.Combine(folderPath, "song.mp3")
        ' This builds 3 × 417 = 1251 bytes. Byte i takes the entry at Min(i Mod 417, 4) of the
        ' five-entry table, so each 417-byte block starts with the table's first four entries and
        ' is filled out with the last.
        File.WriteAllBytes(mp3, Enumerable.Range(0, 3 * 417).Select(Function(i) CByte({&HFF, &HFB, &H90, 0, 0}(Math.Min(i Mod 417, 4)))).ToArray())
        ' No picture is embedded yet, so GetFileThumbnail gives Nothing.
        Assert.Null(Shell.GetFileThumbnail(mp3))
        Using media = TagLib.File.Create(mp3)
            media.Tag.Pictures = {New TagLib.Picture(New TagLib.ByteVector(File.ReadAllBytes(jpg)))}
            media.Save()
        End Using
        ' Rewrites the database with album 10's ImageURL set to the JPEG, which the form shows on
        ' load.
        MakeDatabase(jpg)
        Dim album As New frmAlbum(ESE.GetTable(dbPath, "tblAudioAlbum").DefaultView(0))
        album.Show()
        Assert.Equal(8, album.imgCover.Image.Width)
        ' Cleared so that the next check proves the image came from the chosen MP3.
        album.imgCover.Image = Nothing

        ' A click on the cover opens the file dialog, which takes the file name given.
        album.dlgCoverImage.FileName = mp3
        ' OnClick is protected, so it is invoked on the picture box by reflection; the dialog is
        ' then accepted with the file name set above.
        Answer(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(album.imgCover, {EventArgs.Empty}),
               Sub(dialog) dialog.AcceptButton.PerformClick())
        Assert.Equal(8, album.imgCover.Image.Width)
        album.cmdSave.PerformClick()
        ' The stored path is compared with any backslashes turned into slashes.
        Assert.Equal(mp3.Replace("\", "/"), Record("tblAudioAlbum", 10)("ImageURL"))
    End Sub

    <Fact>
    Public Sub ReloadReadsTheDatabaseAgain()
        main.Show()
        Dim artists = ESE.GetTable(dbPath, "tblPerson")
        ' Writes the new name straight through ESE, bypassing the window, so only a reload can
        ' show it.
        artists.Rows(1)("Name") = "Bea"
        ESE.UpdateRow(artists.Rows(1))

        main.ReloadDatabaseToolStripMenuItem.PerformClick()

        Assert.Equal("Bea", CType(main.lstArtists.Items(1), DataRowView)("Name"))
    End Sub

    <Fact>
    Public Sub ForceCloseEndsTheMusicAppOrSaysItIsNotFound()
        ' A shell starts the app and waits for it, so that it is no child of this process, whose
        ' children Mono names by what it started.
        Dim script = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "groove-app.sh")
        Dim shell = Process.Start("sh", "-c ""'" & script & "' & wait""")
        ' Waits up to five seconds for the app's process. The result is not checked, so a process
        ' that never starts makes the first assertion fail instead.
        Threading.SpinWait.SpinUntil(Function() Process.GetProcessesByName("WWAHost").Length > 0, 5000)
        main.Show()

        Assert.Equal("The Groove Music process is now closed.", AnswerMessageBox(AddressOf main.ForceGrooveAppToCloseToolStripMenuItem.PerformClick))
        ' The shell exits once the app it waited for has been closed.
        Assert.True(shell.WaitForExit(5000))
        ' With the process gone, a second click finds nothing to close.
        Assert.Equal("The Groove Music process was not found.", AnswerMessageBox(AddressOf main.ForceGrooveAppToCloseToolStripMenuItem.PerformClick))
    End Sub

    <Fact>
    Public Sub DatabaseInfoShowsTheDatabasePath()
        main.Show()

        Assert.Equal(dbPath, AnswerMessageBox(AddressOf main.GrooveDatabaseInfoToolStripMenuItem.PerformClick))
    End Sub

    <Fact>
    Public Sub DataViewerShowsEveryRowAndColumnOfTheTable()
        main.Show()

        main.AlbumsToolStripMenuItem.PerformClick()

        Dim viewer = Application.OpenForms.OfType(Of frmTableViewer)().Single()
        Assert.False(viewer.Modal)
        Assert.Equal("tblAudioAlbum", viewer.Text)
        Assert.Equal({3, 7}, {viewer.grdData.RowCount, viewer.grdData.ColumnCount})
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        main.Show()

        main.ExitToolStripMenuItem.PerformClick()

        Assert.True(main.IsDisposed)
    End Sub

    <Theory>
    <InlineData("", "", "", 0)>
    <InlineData("9 Lives", "", "", 1)>
    <InlineData("beta", "", "", 3)>
    <InlineData(ChrW(&HD834) & ChrW(&HDD1E), "", "", 28)>
    <InlineData("The Band", "Band", "", 3)>
    <InlineData("The Band", "Band", "Zed", 27)>
    <InlineData("The Band", "Band", "The Band", 3)>
    Public Sub SortGroupIndexFollowsTheWinningName(name As String, sortName As String, override As String, expected As Integer)
        ' GetSortGroupIndex reads TextBox controls, so each string goes into a box, in the order
        ' name, sort name, override.
        Dim boxes = {name, sortName, override}.Select(Function(text) New TextBox With {.Text = text}).ToArray()

        Assert.Equal(expected, frmAlbum.GetSortGroupIndex(boxes(0), boxes(1), boxes(2)))
    End Sub

    <Fact>
    Public Sub UpdateRowWritesOnlyTheChangedColumnsOfThatRecord()
        Dim mine = ESE.GetTable(dbPath, "tblAudioAlbum")
        Dim theirs = ESE.GetTable(dbPath, "tblAudioAlbum")
        ' Another copy changes SortTitle and writes first; mine, read before that write, then
        ' changes only Title.
        theirs.Rows(0)("SortTitle") = "Elsewhere"
        ESE.UpdateRow(theirs.Rows(0))

        mine.Rows(0)("Title") = "Changed"
        ESE.UpdateRow(mine.Rows(0))

        Dim now = ESE.GetTable(dbPath, "tblAudioAlbum")
        ' Both edits survive because UpdateRow writes only the columns each copy changed.
        Assert.Equal({"Changed", "Elsewhere"}, {now.Rows(0)("Title"), now.Rows(0)("SortTitle")})
        Assert.Equal(mine.Rows(1).ItemArray, now.Rows(1).ItemArray)
        ' UpdateRow accepted mine's change after writing it.
        Assert.Equal(DataRowState.Unchanged, mine.Rows(0).RowState)
    End Sub
End Class
