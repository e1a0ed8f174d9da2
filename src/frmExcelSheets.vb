''' <summary>
''' Asks for the name of the sheet to import from ExcelFile; ExcelSheet is the name as entered.
''' </summary>
Public Class frmExcelSheets
    Inherits Form
    Public ExcelFile As String
    Private txtSheet As New TextBox With {.Dock = DockStyle.Top}

    Public Sub New()
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        Dim btnAbbrechen As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
        Controls.AddRange({txtSheet, btnOK, btnAbbrechen})
        AcceptButton = btnOK
        CancelButton = btnAbbrechen
        ClientSize = New Size(300, 70)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        Text = ExcelFile
        MyBase.OnLoad(e)
    End Sub

    Public ReadOnly Property ExcelSheet() As String
        Get
            Return txtSheet.Text
        End Get
    End Property
End Class
