Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Collections.Specialized

   ''' <summary>
   ''' Class that represents the ReportItem on the designer surface.
   '''   ShowValue, DesignName, CustomPropertyNamePrefix and ForeColor are the public properties.
   ''' </summary>
Public Class RDLDocumenter
   ''' <summary>
   ''' Stores if the control is displayed on the screen
   ''' </summary>
   Private _showValue As Boolean

   'Documenter name displayed on the design surface.
   Private _designName As String

   ' Prefix used for the names of the documenting custom properties.
   Private _customPropertyNamePrefix As String

   '''<summary>
   ''' Stores the currently selected ForeColor of the control
   '''</summary>
   Private _currentColor As Color

   '''<summary>
   ''' Stores the current ForeColor of the documenter control. Used for drawing in the DrawControl method.
   '''</summary>
   Private _brush As Brush

   '''<summary>
   '''Stores the currently selected FontSize  of the control
   '''</summary>
   Private _currentFontSize As Integer
   ''' <summary>
   ''' Initialize the control
   ''' </summary>
   Public Sub New()

      InitializeComponent()
      _showValue = True
      _designName = "Documenter"
      _customPropertyNamePrefix = "RSdoc."
      _currentColor = Color.Black

   End Sub

   ''' <summary>
   ''' The name that will be displayed on the ReportItem.
   ''' Will not be visible at runtime unless ShowValue is true.
   ''' </summary>
   <DefaultValue("Documenter"), Category("RDLDocumenter")> _
   Public Property DesignName() As String
      Get
         Return _designName
      End Get
      Set(ByVal Value As String)
         ' Null, empty and unchanged names are ignored; the name is stored trimmed, and the
         ' comparison also uses the trimmed text.
         If (Not String.IsNullOrEmpty(Value)) AndAlso (_designName <> Value.Trim) Then
            _designName = Value.Trim
            Invalidate()
         End If
      End Set
   End Property

   ''' <summary>
   ''' Flag that represents if the current value will be displayed in the designer and runtime.
   ''' </summary>
   <DefaultValue(True), Category("RDLDocumenter")> _
   Public Property ShowValue() As Boolean
      Get
         Return _showValue
      End Get
      Set(ByVal Value As Boolean)
         If _showValue <> Value Then
            _showValue = Value
            Invalidate()
         End If
      End Set
   End Property

   <DefaultValue("RSdoc."), Category("RDLDocumenter")> _
   Public Property CustomPropertyNamePrefix() As String
      Get
         Return _customPropertyNamePrefix
      End Get
      Set(ByVal value As String)
         ' Trimmed and dot-terminated, so " notes" becomes "notes.". Null, empty and a lone "."
         ' become "" and are rejected below, leaving the prefix unchanged.
         If (Not String.IsNullOrEmpty(value)) AndAlso value <> "." Then
            value = value.Trim
            If Not value.EndsWith(".") Then
               value &= "."
            End If
         Else
            value = ""
         End If

         If value.Length > 0 AndAlso _customPropertyNamePrefix <> value Then
            _customPropertyNamePrefix = value
            Invalidate()
         End If
      End Set
   End Property

   ''' <summary>
   ''' Calls DrawControl to draw the control at runtime.
   ''' </summary>
   Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
      MyBase.OnPaint(pe)

      If Me._showValue Then
         Dim g As Graphics = pe.Graphics
         g.SmoothingMode = SmoothingMode.AntiAlias
         DrawControl(g)
      End If
   End Sub

   ''' <summary>
   ''' Draws the control on the designer surface.
   ''' </summary>
   ''' <param name="g"></param>
   Public Sub DrawControl(ByVal g As Graphics)
      If Me.ShowValue Then
         ' The brush is rebuilt only when ForeColor differs from the colour it was made with, so
         ' repeated paints reuse it.
         If IsNothing(_brush) OrElse Not Me.ForeColor.Equals(Me._currentColor) Then
            If Not IsNothing(_brush) Then _brush.Dispose()
            _brush = New SolidBrush(Me.ForeColor)
            _currentColor = ForeColor
         End If
         g.DrawString(DesignName, Font, _brush, ClientRectangle)
      End If
   End Sub

End Class

''' <summary>
''' Adds designer support for the custom server control by inheriting
''' from Microsoft.ReportDesigner.CustomReportItemDesigner
''' </summary>
<Microsoft.ReportDesigner.CustomReportItemAttribute("RDLDocumenter")> _
Public Class RDLDocumenterDesigner
   Inherits Microsoft.ReportDesigner.CustomReportItemDesigner
   ''' <summary>
   ''' Stores the DesignerVerbCollection so that it is only created once.
   ''' </summary>
   Private _verbs As DesignerVerbCollection

   ''' <summary>
   ''' Stores the reference to the Winforms CustomReportItem control
   ''' </summary>
   Private _documenter As RDLDocumenter

   ''' <summary>
   ''' Initialize the designer
   ''' </summary>
   Public Sub New()
      ' The designer's own control instance, used for drawing and handed to the notes editor; its
      ' values are copied from custom properties.
      _documenter = New RDLDocumenter
   End Sub

   ''' <summary>
   ''' Call SetDefaults to initialize the RDLDocumenter control
   ''' </summary>
   Public Overrides Sub InitializeNewComponent()
      SetDefaults()
   End Sub

   ''' <summary>
   ''' Name of RDLDocumenter that is displayed on the designer surface
   ''' Will not show at runtime unless ShowValue = True
   ''' </summary>
   <DefaultValue("Documenter"), Category("RDLDocumenter"), Description("Design time caption for control.")> _
   Public Property DesignName() As String
      Get
         ' A missing or empty value is replaced by the default and written back, so reading this
         ' property can modify the report definition.
         Dim value As String = GetCustomProperty("DesignName")
         If String.IsNullOrEmpty(value) Then
            SetCustomProperty("DesignName", "Documenter")
            Return "Documenter"
         Else
            Return value
         End If
      End Get
      Set(ByVal Value As String)
         _documenter.DesignName = Value
         If _documenter.DesignName <> GetCustomProperty("DesignName") Then
            SetCustomProperty("DesignName", _documenter.DesignName)
            Invalidate()
         End If
      End Set
   End Property

   ''' <summary>
   ''' Flag that represents if the current value will be displayed in the designer and runtime.
   ''' </summary>
   <DefaultValue(True), Description("Set to True to display Documenter layout element."), Category("RDLDocumenter")> _
   Public Property ShowValue() As Boolean
      Get
         Dim value As String = GetCustomProperty("ShowValue")
         If String.IsNullOrEmpty(value) Then
            SetCustomProperty("ShowValue", "True")
            Return True
         Else
            ' Any stored text other than "True" or "False", in any letter case, makes
            ' Boolean.Parse throw.
            Return Boolean.Parse(value)
         End If
      End Get
      Set(ByVal Value As Boolean)
         ' Compared with the stored property, not the control's flag, which a designer of an item
         ' loaded from a report has not read yet; when they already agree nothing is written,
         ' including the background colour.
         If Value <> Me.ShowValue Then
            Me._documenter.ShowValue = Value
            SetCustomProperty("ShowValue", Value.ToString)
            Dim rColor As Microsoft.ReportDesigner.Drawing.ReportColor = Nothing
            If Value Then
               rColor.ColorRgb = Me._documenter.BackColor
            Else
               rColor.ColorRgb = Color.Transparent
            End If
            Me.Style.BackgroundColor = rColor
            rColor = Nothing
            Invalidate()
         End If
      End Set
   End Property

   <Category("RDLDocumenter"), DefaultValue("RSdoc."), _
   Description("Set prefix used by RDLDocumenter for custom documentation properties it adds to the RDL.")> _
   Public Property CustomPropertyNamePrefix() As String
      Get
         Dim value As String = GetCustomProperty("CustomPropertyNamePrefix")
         If String.IsNullOrEmpty(value) Then
            SetCustomProperty("CustomPropertyNamePrefix", "RSdoc.")
            Return "RSdoc."
         Else
            Return value
         End If
      End Get
      Set(ByVal value As String)
         ' The control trims the value and appends a dot; when it rejects the value it keeps its
         ' previous prefix.
         Me._documenter.CustomPropertyNamePrefix = value
         ' Read before storing the new value; if nothing is stored yet, this getter writes
         ' "RSdoc." and returns it.
         Dim oldVal As String = Me.CustomPropertyNamePrefix
         If Me._documenter.CustomPropertyNamePrefix <> oldVal Then
            ' Renaming is offered before the new prefix is stored; if the user declines, the
            ' prefix still changes and existing notes keep the old one.
            FixExistingCustomProperties(oldVal, Me._documenter.CustomPropertyNamePrefix)
            SetCustomProperty("CustomPropertyNamePrefix", Me._documenter.CustomPropertyNamePrefix)
            Invalidate()
         End If
      End Set
   End Property

   ''' <summary>
   ''' Returns the value of a Custom Property of the control, or Nothing if it is not set
   ''' </summary>
   ''' <param name="propertyname"></param>
   ''' <returns></returns>
   Public Function GetCustomProperty(ByVal propertyname As String) As String
      If CustomProperties.ContainsKey(propertyname) Then
         Return CustomProperties.Item(propertyname)
      End If
      Return Nothing
   End Function

   ''' <summary>
   ''' Append desired metadata to RDL as a Custom Property to the control
   ''' </summary>
   ''' <param name="propertyname"></param>
   ''' <param name="value"></param>
   Public Sub SetCustomProperty(ByVal propertyname As String, ByVal value As String)
      If CustomProperties.ContainsKey(propertyname) Then
         CustomProperties.Item(propertyname) = value
      Else
         CustomProperties.Add(propertyname, value)
      End If
   End Sub

   ''' <summary>
   ''' Update the RDLDocumenter control to match the DesignInfo
   ''' </summary>
   Private Sub SynchDocumenterProperties()
      ' Copies the stored settings onto the drawing control before each paint. The background is
      ' copied only when ShowValue is set, since a hidden item stores a transparent one.
      Me._documenter.CustomPropertyNamePrefix = Me.CustomPropertyNamePrefix
      Me._documenter.DesignName = Me.DesignName
      Me._documenter.Height = Me.Height.Pixels
      Me._documenter.Width = Me.Width.Pixels
      ' The family is always generic sans serif; only the size comes from the style, converted to
      ' pixels. The font it replaces is released, unless it is the shared default one.
      Dim oldFont As Font = Me._documenter.Font
      Me._documenter.Font = New Font(FontFamily.GenericSansSerif, Me.Style.FontSize.Pixels)
      If oldFont IsNot Control.DefaultFont Then oldFont.Dispose()
      Me._documenter.ForeColor = Me.Style.Color.ColorRgb
      Me._documenter.ShowValue = Me.ShowValue
      If Me.ShowValue Then
         Me._documenter.BackColor = Me.Style.BackgroundColor.ColorRgb
      End If
   End Sub

   ''' <summary>
   ''' If a user changes the prefix they are using for custom properties,
   ''' offer to change them all and make the changes.
   ''' </summary>
   ''' <param name="oldVal">Old prefix</param>
   ''' <param name="newVal">New prefix</param>
   Private Sub FixExistingCustomProperties(ByVal oldVal As String, ByVal newVal As String)
      ' Only the part after the old prefix's length is kept: with old "RSdoc." and new "Notes.",
      ' "RSdoc.Author" becomes "Notes.Author".
      Dim oldLen As Integer = oldVal.Length
      ' Matches are copied to a separate collection first, because removing and adding keys while
      ' enumerating CustomProperties would change the collection being iterated.
      Dim customprops As New NameValueCollection 'to hold any custom properties starting with that prefix
      Dim oldname As String, value As String
      For Each oldname In CustomProperties.Keys
         If oldname.StartsWith(oldVal) Then
            value = CustomProperties.Item(oldname)
            customprops.Add(oldname, value)
         End If
      Next
      ' The prompt appears only when at least one custom property starts with the old prefix;
      ' answering No leaves every name unchanged.
      If customprops.Count > 0 AndAlso MessageBox.Show("Alter any " & vbCr & _
       "RDL-documenting custom properties you have added so far " & vbCr & _
       "to match your new value for this property?", "Changing Documenter token", MessageBoxButtons.YesNo, _
         MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
         For Each oldname In customprops.Keys()
            value = customprops.Item(oldname)
            CustomProperties.Remove(oldname)
            CustomProperties.Add(newVal & oldname.Substring(oldLen), value)
         Next
      End If
      customprops = Nothing
   End Sub

   ''' <summary>
   ''' Called by the designer surface to draw the control.
   ''' If ShowValue is true, make sure the RDLDocumenter is synched to all properties, otherwise don't bother.
   ''' </summary>
   ''' <param name="e"></param>
   Public Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
      If Me.ShowValue Then
         SynchDocumenterProperties()
         'Render the control to the Report Designers surface
         Me._documenter.DrawControl(e.Graphics)
      End If
   End Sub

   ''' <summary>
   ''' Overrides the default size.
   ''' </summary>
   Public Overrides ReadOnly Property DefaultSize() As Microsoft.ReportDesigner.Drawing.DesignSize
      Get
         Return New Microsoft.ReportDesigner.Drawing.DesignSize(New Microsoft.ReportDesigner.Drawing.Unit(150), New Microsoft.ReportDesigner.Drawing.Unit(30))
      End Get
   End Property

   ''' <summary>
   ''' Add Reset Defaults and Document directly off a report item verb
   ''' </summary>
   Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
      Get
         If _verbs Is Nothing Then
            _verbs = New DesignerVerbCollection()
            _verbs.Add(New DesignerVerb("Reset Defaults", New EventHandler(AddressOf OnCustomAction)))
            _verbs.Add(New DesignerVerb("Document", New EventHandler(AddressOf OnCustomAction)))
         End If
         Return _verbs
      End Get
   End Property

   ''' <summary>
   ''' Handles the Reset Defaults and Document verbs
   ''' </summary>
   Private Sub OnCustomAction(ByVal sender As Object, ByVal e As EventArgs)
      ' Both verbs share this handler and are told apart by their text, so these strings must
      ' match the names in Verbs.
      Dim vb As String = CType(sender, DesignerVerb).Text
      If vb = "Reset Defaults" Then
         SetDefaults()
         Invalidate()
      ElseIf vb = "Document" Then
         Dim designerHost As System.ComponentModel.Design.IDesignerHost = Nothing
         designerHost = CType(Site.GetService(GetType(System.ComponentModel.Design.IDesignerHost)), System.ComponentModel.Design.IDesignerHost)
         ' The control is passed to the editor, so its prefix is refreshed from the stored value
         ' before the dialog opens.
         Me._documenter.CustomPropertyNamePrefix = CustomPropertyNamePrefix
         Dim editor As New RDLDocumenterPropertiesEditor(designerHost, CustomProperties, Me._documenter)
         editor.ShowDialog()
         If editor.DialogResult = DialogResult.OK Then
            ' Only an OK result is reported as a component change, so the designer marks the
            ' report modified only then.
            CType(Site.GetService(GetType(System.ComponentModel.Design.IComponentChangeService)), System.ComponentModel.Design.IComponentChangeService).OnComponentChanged(Me, Nothing, Nothing, Nothing)
         End If
         editor.Dispose()
         editor = Nothing
      Else
         MessageBox.Show("Not supported")
      End If
   End Sub

   ''' <summary>
   ''' Resets RDLDocumenter to default values
   ''' </summary>
   Private Sub SetDefaults()
      ' This goes through the property setters, so if the stored prefix is not "RSdoc." the reset
      ' may offer to rename existing notes.
      Dim rColor As Microsoft.ReportDesigner.Drawing.ReportColor = Nothing
      rColor.ColorRgb = Color.AliceBlue
      ShowValue = True
      DesignName = "Documenter"
      CustomPropertyNamePrefix = "RSdoc."
      Style.BackgroundColor = rColor
      rColor = Nothing
      rColor.ColorRgb = Color.Black
      Style.Color = rColor
      rColor = Nothing
      Height = DefaultSize.Height
      Width = DefaultSize.Width
      Style.FontSize = New Microsoft.ReportDesigner.Drawing.StyleUnit("10pt")
      SynchDocumenterProperties()
      ' Notifying the change service lets the designer record the reset. InitializeNewComponent
      ' also calls this, so Site must already be set there.
      Dim cc As System.ComponentModel.Design.IComponentChangeService = CType(Site.GetService(GetType(System.ComponentModel.Design.IComponentChangeService)), System.ComponentModel.Design.IComponentChangeService)
      cc.OnComponentChanged(Me, Nothing, Nothing, Nothing)
   End Sub

End Class
