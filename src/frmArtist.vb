''' <summary>
''' Edits an artist row in a dialog. On load FillForm copies Name and the two sort names into the
''' boxes, and leaves a box as it is when its column is empty. Save writes the boxes back,
''' recomputes SortNameGroupIndex, stores the row with ESE.UpdateRow and closes with OK.
''' </summary>
Public Class frmArtist

    Private source As DataRowView

    Public Sub New(dr As DataRowView)
        InitializeComponent()

        source = dr
    End Sub

    Private Sub frmArtist_Load(sender As Object, e As EventArgs) Handles Me.Load
        FillForm()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Lets the wait cursor appear before the save blocks the UI.
            Application.DoEvents()

            ' If SaveForm throws, DialogResult stays unset and the form stays open.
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
        txtName.Text = source.Item("Name")

        If Not IsDBNull(source.Item("SortName")) Then
            txtSortName.Text = source.Item("SortName")
        End If

        If Not IsDBNull(source.Item("SortNameOverride")) Then
            txtSortNameOverride.Text = source.Item("SortNameOverride")
        End If
    End Sub

    Private Sub SaveForm()
        source.Item("Name") = txtName.Text
        ' An empty box is written as an empty string, not DBNull.
        source.Item("SortName") = txtSortName.Text
        source.Item("SortNameOverride") = txtSortNameOverride.Text
        source.Item("SortNameGroupIndex") = frmAlbum.GetSortGroupIndex(txtName, txtSortName, txtSortNameOverride)

        ESE.UpdateRow(source.Row)
    End Sub
End Class
