Imports System.IO
Imports Microsoft.ReportingServices.ReportRendering
Imports System.Drawing
Imports System.Drawing.Imaging

Public Class RDLDocumenterRenderer
    Implements ICustomReportItem

    Private _cri As CustomReportItem = Nothing
    Private _image As Microsoft.ReportingServices.ReportRendering.Image = Nothing


    Private _documenter As RDLDocumenter = Nothing


    Public WriteOnly Property CustomItem() As CustomReportItem Implements ICustomReportItem.CustomItem
        Set(ByVal value As CustomReportItem)
            _cri = value
        End Set
    End Property

    Public ReadOnly Property RenderItem() As ReportItem Implements ICustomReportItem.RenderItem
        Get
            ' The image is built once, on first request. Calling Process directly rebuilds it.
            If _image Is Nothing Then
                Process()
            End If
            Return _image
        End Get
    End Property

    Public ReadOnly Property Action() As Microsoft.ReportingServices.ReportRendering.Action Implements ICustomReportItem.Action
        Get
            ' No action is attached to the rendered image.
            Return Nothing
        End Get
    End Property

    Private Sub Initialize()
        If _documenter Is Nothing Then
            _documenter = New RDLDocumenter
        End If
        _documenter.ShowValue = CBool(Me.LookupCustomProperty(_cri.CustomProperties, "ShowValue", False))
        _documenter.DesignName = Me.LookupCustomProperty(_cri.CustomProperties, "DesignName", "Documenter")
        ' This is the same default prefix the properties editor starts with.
        _documenter.CustomPropertyNamePrefix = Me.LookupCustomProperty(_cri.CustomProperties, "CustomPropertyNamePrefix", "RSdoc.")


        ' Points become pixel counts one for one: a 2 inch wide item is 144 points, so it gets a
        ' 144 pixel bitmap. Bitmap rejects a zero size, so an item under half a point in either
        ' direction fails in Process.
        _documenter.Width = CInt(_cri.Width.ToPoints)
        _documenter.Height = CInt(_cri.Height.ToPoints)
        _documenter.BackColor = CType(_cri.Style.Item("BackgroundColor"), ReportColor).ToColor
        ' A hidden documenter always comes out as a plain white box, whatever its background
        ' colour.
        If (_documenter.BackColor = Color.Transparent) OrElse (Not _documenter.ShowValue) Then
            _documenter.BackColor = Color.White
        End If
        _documenter.ForeColor = CType(_cri.Style.Item("Color"), ReportColor).ToColor
        ' use the font size from the component, but always render using a 
        ' framework sans-serif font, because the designer viewer renders
        ' the documenter in the same way -- just on a screen DC rather than
        ' a printer DC. The font it replaces is released, unless it is the shared default one.
        Dim oldFont As Font = _documenter.Font
        _documenter.Font = New Font(FontFamily.GenericSansSerif, CSng(CType(_cri.Style.Item("FontSize"), ReportSize).ToPoints))
        If oldFont IsNot Control.DefaultFont Then oldFont.Dispose()
    End Sub
    Public Function Process() As ChangeType Implements ICustomReportItem.Process

        Initialize()

        ' Create a bitmap of this object for rendering
        Dim io As New MemoryStream
        Dim bm As Bitmap = New Bitmap(_documenter.Width, _documenter.Height)
        Dim gr As Graphics = Graphics.FromImage(bm)
        gr.Clear(_documenter.BackColor)
        If _documenter.ShowValue Then
            ' only actually draw the control itself (easier this way, instead
            ' of dealing with clipping issues in OnPaint()
            _documenter.DrawControl(gr)
        End If
        ' otherwise produce a white rectangle....
        bm.Save(io, ImageFormat.Bmp)
        gr.Dispose()
        bm.Dispose()
        ' Ensure that our memory stream is ready to be used again
        io.Position = 0

        ' Create a new image reportitem to hold the generated image
        _image = New Microsoft.ReportingServices.ReportRendering.Image(_cri.Name, _cri.ID)
        _image.MIMEType = "image/bmp"
        _image.ImageData = io.ToArray
        io.Dispose()
        ' Clip cuts the image at the item's bounds instead of scaling it.
        _image.Sizing = Microsoft.ReportingServices.ReportRendering.Image.Sizings.Clip
        ' return Contents, since this could change the height of the report item!
        Return ChangeType.Contents
    End Function
    ' looks up a value for a custom property. Returns the default value if NOT FOUND
    Private Function LookupCustomProperty(ByVal properties As CustomPropertyCollection, ByVal name As String, ByVal defaultvalue As Object) As String
        If properties Is Nothing Then
            ' Defaults are returned as text, e.g. False becomes "False", which CBool reads back.
            Return defaultvalue.ToString
        End If

        Dim prop As CustomProperty = properties.Item(name)
        If prop Is Nothing Then
            Return defaultvalue.ToString
        ElseIf prop.Value Is Nothing OrElse (TypeOf prop.Value Is String AndAlso CStr(prop.Value) = "") Then
            Return defaultvalue.ToString
        Else
            Return prop.Value.ToString
        End If
    End Function
End Class
