''' <summary>
''' A dialog for entering a name and description that returns OK or Cancel to its caller; Escape
''' also cancels. On load it sets up four grids: it hides each grid's first column, splits the rest
''' of the width evenly and sets German column captions.
''' </summary>
Public Class frmDescription


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also wired to both text boxes so Escape cancels while typing in either field.
    ''' </summary>
    Private Sub frmDescription_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, txtName.KeyDown, txtDescription.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub frmDescription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Zero width hides the first column while it stays in the grid's data.
        c1db.Splits(0).DisplayColumns(0).Width = 0
        ' Every grid's widths come from c1virt's client width, not the grid's own. For example,
        ' 400 pixels gives two columns of 200.
        c1db.Splits(0).DisplayColumns(1).Width = c1virt.ClientRectangle.Width / 2
        c1db.Splits(0).DisplayColumns(2).Width = c1virt.ClientRectangle.Width / 2
        c1db.Columns(1).Caption = "Datenbankname"
        c1db.Columns(2).Caption = "Beschreibung"

        c1appl.Splits(0).DisplayColumns(0).Width = 0
        c1appl.Splits(0).DisplayColumns(1).Width = c1virt.ClientRectangle.Width / 2
        c1appl.Splits(0).DisplayColumns(2).Width = c1virt.ClientRectangle.Width / 2
        c1appl.Columns(1).Caption = "Applikation"
        c1appl.Columns(2).Caption = "Beschreibung"


        c1virt.Splits(0).DisplayColumns(0).Width = 0
        c1virt.Splits(0).DisplayColumns(1).Width = c1virt.ClientRectangle.Width / 2
        c1virt.Splits(0).DisplayColumns(2).Width = c1virt.ClientRectangle.Width / 2
        c1virt.Columns(1).Caption = "Servername"
        c1virt.Columns(2).Caption = "Beschreibung"

        C1SSt.Splits(0).DisplayColumns(0).Width = 0
        ' This grid has three visible columns, so each takes a third: 300 pixels gives 100 each.
        C1SSt.Splits(0).DisplayColumns(1).Width = c1virt.ClientRectangle.Width / 3
        C1SSt.Splits(0).DisplayColumns(2).Width = c1virt.ClientRectangle.Width / 3
        C1SSt.Splits(0).DisplayColumns(3).Width = c1virt.ClientRectangle.Width / 3

        C1SSt.Columns(1).Caption = "Schnittstelle"
        C1SSt.Columns(2).Caption = "Beschreibung"
        C1SSt.Columns(3).Caption = "SST-Typ"

        ' Puts the cursor in the name field first.
        txtName.Focus()
        txtName.Select()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub
End Class
