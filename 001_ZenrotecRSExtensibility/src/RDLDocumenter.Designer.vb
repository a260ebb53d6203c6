Partial Class RDLDocumenter
   Inherits System.Windows.Forms.UserControl

   Private Sub InitializeComponent()
      '
      'RDLDocumenter
      '
      Me.Name = "RDLDocumenter"
      Me.Size = New System.Drawing.Size(88, 15)
   End Sub

End Class
