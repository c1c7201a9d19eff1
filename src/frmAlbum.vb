''' <summary>
''' Edits one album row through a DataRowView that every method reads or writes. On load, FillForm
''' copies the title, sort names and cover thumbnail into the controls. Save computes a sort group
''' index from the three text boxes, writes everything back and passes the underlying DataRow to
''' ESE.UpdateRow before closing with OK. Picking a cover writes its path into the row straight
''' away, before Save is pressed.
''' </summary>
Public Class frmAlbum

    Private source As DataRowView

    Public Sub New(dr As DataRowView)
        InitializeComponent()

        source = dr
    End Sub

    Private Sub frmAlbum_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Runs on Load rather than in the constructor, after InitializeComponent has created the
        ' controls it fills.
        FillForm()
    End Sub

    Private Sub imgCover_Click(sender As Object, e As EventArgs) Handles imgCover.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Lets the wait cursor paint before the blocking file dialog and thumbnail load.
            Application.DoEvents()
            ChooseCover()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' If SaveForm throws, DialogResult and Close are skipped and the form stays open,
            ' while Finally still restores the cursor.
            SaveForm()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub FillForm()
        txtName.Text = source.Item("Title")

        If Not IsDBNull(source.Item("SortTitle")) Then
            txtSortName.Text = source.Item("SortTitle")
        End If

        If Not IsDBNull(source.Item("SortTitleOverride")) Then
            txtSortNameOverride.Text = source.Item("SortTitleOverride")
        End If

        If Not IsDBNull(source.Item("ImageURL")) Then
            imgCover.Image = Shell.GetFileThumbnail(source.Item("ImageURL"))
        End If
    End Sub

    Private Sub SaveForm()
        ' Blank sort fields are written back as empty strings, not DBNull.
        Dim index As Integer = GetSortGroupIndex(txtName, txtSortName, txtSortNameOverride)

        ' Write out data and set row state

        source.Item("Title") = txtName.Text
        source.Item("SortTitle") = txtSortName.Text
        source.Item("SortTitleOverride") = txtSortNameOverride.Text
        source.Item("SortTitleGroupIndex") = index

        ESE.UpdateRow(source.Row)
    End Sub

    ''' <summary>The sort group index of a name, its sort name and override; frmArtist uses it too.</summary>
    Friend Shared Function GetSortGroupIndex(txtName As TextBox, txtSortName As TextBox, txtSortNameOverride As TextBox) As Integer
        Dim firstChar As Char
        Dim index As Integer

        ' Later non-blank fields win, so the override beats the sort name, which beats the name.
        ' The Equals check is case-sensitive and untrimmed. For example, name "The Who", sort name
        ' "Who" and a blank override give 'W', so the index is 2 + 87 - 65 = 24.
        If Not String.IsNullOrWhiteSpace(txtName.Text) Then
            firstChar = txtName.Text.TrimStart()(0)
        End If

        If Not String.IsNullOrWhiteSpace(txtSortName.Text) Then
            If Not txtSortName.Text.Equals(txtName.Text) Then
                firstChar = txtSortName.Text.TrimStart()(0)
            End If
        End If

        If Not String.IsNullOrWhiteSpace(txtSortNameOverride.Text) Then
            If Not txtSortNameOverride.Text.Equals(txtName.Text) Then
                firstChar = txtSortNameOverride.Text.TrimStart()(0)
            End If
        End If

        ' Group index: a blank name leaves firstChar as Chr(0), giving 0; digits give 1; letters
        ' give 2 plus their offset from "A", e.g. "b" is 2 + 66 - 65 = 3 and "Z" is 27; surrogate
        ' halves give 28.
        If Char.IsLetter(firstChar) Then
            ' Letters outside A to Z, such as accented ones, give indices outside 2 to 27.
            index = 2 + Asc(Char.ToUpper(firstChar)) - Asc("A")
        ElseIf Char.IsDigit(firstChar) Then
            index = 1
        ElseIf Char.IsSurrogate(firstChar) Then
            index = 28
        Else
            index = 0
        End If

        Return index
    End Function

    Private Sub ChooseCover()
        If dlgCoverImage.ShowDialog() = DialogResult.OK Then
            imgCover.Image = Shell.GetFileThumbnail(dlgCoverImage.FileName)
            ' When no thumbnail loads, the picture box is left empty and the row keeps its old
            ' path.
            If Not imgCover.Image Is Nothing Then
                source.Item("ImageURL") = dlgCoverImage.FileName
            End If
        End If
    End Sub
End Class
