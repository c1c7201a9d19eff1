' Reads the person and audio-album tables from the Groove Music database under the user profile,
' binds people to the artist list and albums to the album list, and narrows the albums to the
' selected artist. LoadData fills the shared dtArtists and dtAlbums fields, and the list handlers,
' detail dialogs and table viewers all read those fields afterwards. The reload and force-close
' menu items rebuild both tables from the database. Double-clicking a list item opens a modal
' detail form for that row.
Imports System.IO
Imports System.Configuration

Public Class frmMain
    ''' <summary>
    ''' Both tables are set only by LoadData and stay Nothing until a load succeeds.
    ''' </summary>
    Private dtArtists As DataTable
    Private dtAlbums As DataTable

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadData()
    End Sub

    Private Sub ReloadDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReloadDatabaseToolStripMenuItem.Click
        LoadData()
    End Sub

    Private Sub ForceGrooveAppToCloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForceGrooveAppToCloseToolStripMenuItem.Click
        ' The reload runs whether or not a process was found and killed.
        ForceCloseGroove()

        LoadData()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub GrooveDatabaseInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GrooveDatabaseInfoToolStripMenuItem.Click
        ' Without a database or its setting the error is shown instead; left unhandled it would end
        ' the program.
        Try
            MsgBox(GetDatabasePath())
        Catch exc As Exception
            MsgBox(exc.Message)
        End Try
    End Sub

    Private Sub ArtistsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArtistsToolStripMenuItem.Click
        ShowTableData(dtArtists)
    End Sub

    Private Sub AlbumsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlbumsToolStripMenuItem.Click
        ShowTableData(dtAlbums)
    End Sub

    Private Sub LoadData()
        Try
            ' Any failure in the path lookup or a table read goes to the message box. If the album
            ' read fails, dtArtists already holds the new table while dtAlbums keeps the previous
            ' one.
            Dim dbPath As String = GetDatabasePath()

            dtArtists = ESE.GetTable(dbPath, "tblPerson")
            dtAlbums = ESE.GetTable(dbPath, "tblAudioAlbum")

            lstArtists.DataSource = dtArtists

            ' The unfiltered view shows every album until an artist is selected.
            ResetAlbums(New DataView(dtAlbums))
        Catch exc As Exception
            MsgBox(exc.Message)
        End Try
    End Sub

    Private Sub lstArtists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstArtists.SelectedIndexChanged
        Try
            Cursor = Cursors.WaitCursor
            ' DoEvents lets the wait cursor paint before the filtering starts, and Finally
            ' restores the cursor even if filtering throws.
            Application.DoEvents()

            FilterAlbums()
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub lstArtists_DoubleClick(sender As Object, e As EventArgs) Handles lstArtists.DoubleClick
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            OpenArtist()
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub lstArtists_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstArtists.DrawItem
        ' An index of -1, as with an empty list, draws nothing.
        If e.Index >= 0 Then
            Dim drv As DataRowView = lstArtists.Items(e.Index)
            Dim brush As Brush = SystemBrushes.WindowText
            ' Artists whose ServiceMediaID is DBNull are drawn bold and all others regular. A new
            ' font is built for each item and disposed once the item is drawn.
            Dim fontToUse As Font = New Font(e.Font, IIf(IsDBNull(drv.Item("ServiceMediaID")), FontStyle.Bold, FontStyle.Regular))
            Dim text As String = drv.Item(lstArtists.DisplayMember)

            With e
                .DrawBackground()
                .Graphics.DrawString(text, fontToUse, brush, .Bounds)
                .DrawFocusRectangle()
            End With
            fontToUse.Dispose()
        End If
    End Sub

    Private Sub lstAlbums_DoubleClick(sender As Object, e As EventArgs) Handles lstAlbums.DoubleClick
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            OpenAlbum()
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ResetAlbums(dv As DataView)
        With lstAlbums
            ' The data source is cleared first so the new member names are bound together with the
            ' new view.
            .DataSource = Nothing
            .ValueMember = "ID"
            .DisplayMember = "Title"
            .DataSource = dv
        End With
    End Sub

    Private Sub ForceCloseGroove()
        ' Only the first process named WWAHost is killed; any other matches keep running.
        Dim processes() = Process.GetProcessesByName("WWAHost")

        If processes.Length > 0 Then
            processes(0).Kill()

            MsgBox("The Groove Music process is now closed.", MsgBoxStyle.Information)
        Else
            MsgBox("The Groove Music process was not found.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub FilterAlbums()
        lstAlbums.DataSource = Nothing

        Dim dview As DataView
        Dim drSelectedArtist As DataRowView

        If lstArtists.SelectedItem IsNot Nothing Then
            drSelectedArtist = lstArtists.SelectedItem
            ' For a selected artist whose ID is 42, the row filter is "ArtistID=42", with no sort
            ' order and only current rows.
            dview = New DataView(dtAlbums, String.Format("ArtistID={0}", drSelectedArtist.Item("ID")), "", DataViewRowState.CurrentRows)
        Else
            dview = New DataView(dtAlbums)
        End If

        ResetAlbums(dview)
    End Sub

    Private Sub OpenArtist()
        If lstArtists.SelectedItem IsNot Nothing Then
            Dim frm As frmArtist
            Dim drSelectedArtist As DataRowView

            drSelectedArtist = lstArtists.SelectedItem

            frm = New frmArtist(drSelectedArtist)
            frm.ShowDialog(Me)
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            frm.Dispose()
        End If
    End Sub

    Private Sub OpenAlbum()
        If lstAlbums.SelectedItem IsNot Nothing Then
            Dim frm As frmAlbum
            Dim drSelectedAlbum As DataRowView

            drSelectedAlbum = lstAlbums.SelectedItem

            frm = New frmAlbum(drSelectedAlbum)
            frm.ShowDialog(Me)
            frm.Dispose()
        End If
    End Sub

    Private Sub ShowTableData(table As DataTable)
        Dim frm As frmTableViewer

        frm = New frmTableViewer(table)
        ' The viewer opens modeless, so several viewers can stay open beside the main form.
        frm.Show()
    End Sub

    Friend Function GetDatabasePath() As String
        Dim dbPath As String = Nothing
        ' The setting is a folder path relative to the user profile, so a setting of "A\B"
        ' resolves to the profile folder followed by A\B.
        Dim folderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile),
                                          ConfigurationManager.AppSettings("dbPath"))

        If Directory.Exists(folderPath) Then
            Dim dirs() As String = Directory.GetDirectories(folderPath)

            If dirs.Length > 0 Then
                ' The first subfolder that GetDirectories returns is taken as the database folder;
                ' any further subfolders are ignored.
                dbPath = dirs.First()
            Else
                Throw New DirectoryNotFoundException("Groove database subfolder has not been created.  Run Groove Music first to create a database." & vbCrLf &
                    "Path: " & folderPath)
            End If
        Else
            ' A missing folder or subfolder raises DirectoryNotFoundException with the folder
            ' path, which callers show in a message box.
            Throw New DirectoryNotFoundException("Groove database folder has not been created.  Run Groove Music first to create a database." & vbCrLf &
                "Path: " & folderPath)
        End If

        If Not String.IsNullOrEmpty(dbPath) Then
            ' The result is the EntClientDb.edb file inside that subfolder; its existence is not
            ' checked here.
            dbPath = Path.Combine(dbPath, "EntClientDb.edb")
        Else
            Throw New DirectoryNotFoundException("Groove database has not been created.  Run Groove Music first to create a database." & vbCrLf &
                "Path: " & dbPath)
        End If

        Return dbPath
    End Function

End Class
