''' <summary>
''' Modal dialog that edits one string passed through Tag: loading copies Tag into PropertyValue, OK
''' writes the edited text back to Tag, and Cancel leaves Tag unchanged. SetReadonly locks the text
''' and disables Cancel.
''' </summary>
Public Class InputTextBox
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Tag = Me.PropertyValue.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub InputTextBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PropertyValue.Text = CStr(Me.Tag)
    End Sub

    Public Sub SetReadonly()
        Me.Cancel_Button.Enabled = False
        Me.PropertyValue.ReadOnly = True
    End Sub
End Class
