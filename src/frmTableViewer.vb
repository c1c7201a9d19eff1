''' <summary>
''' Shows a DataTable in a grid, titled with the table's name.
''' </summary>
Public Class frmTableViewer

    Public Sub New(table As DataTable)
        InitializeComponent()

        grdData.DataSource = table
        Me.Text = table.TableName
    End Sub
End Class
