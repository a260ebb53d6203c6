' An example that does, for one report, the part of the two hosts that load the RDLDocumenter
' and can't be had here: Report Designer's (a design host with the report's items, the item's
' designer and its verbs, saving into the RDL) and the report server's (the renderer).
'   DocumenterHost <report.rdl> [Document|Reset Defaults]
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Microsoft.ReportDesigner.Drawing
Imports Rendering = Microsoft.ReportingServices.ReportRendering
Imports Zenrotec.RS.Extensibility

Module Program

    ''' <summary>
    ''' Returns the exit code: 1 for a wrong argument count or an unknown verb. It returns 0 after
    ''' it has saved the RDL, written the design picture and the rendered bitmap, and printed the
    ''' custom properties as name=value lines.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        If args.Length < 1 OrElse args.Length > 2 Then
            Console.Error.WriteLine("DocumenterHost <report.rdl> [Document|Reset Defaults]")
            Return 1
        End If
        Dim reportPath As String = Path.GetFullPath(args(0))
        Dim rdl As XDocument = XDocument.Load(reportPath)
        ' Elements added later are created in the root's namespace, so they match whichever RDL
        ' version the file uses.
        Dim ns As XNamespace = rdl.Root.Name.Namespace

        ' The report and each of its named report items, in a design host.
        Dim surface As New DesignSurface()
        ' BeginLoad gives the surface a UserControl as its root component, and renaming that
        ' root's site to "*Report" puts the report itself in the container beside its items.
        surface.BeginLoad(GetType(UserControl))
        Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
        host.RootComponent.Site.Name = "*Report"
        Dim items As List(Of XElement) = ReportItems(rdl)
        ' Only the first CustomReportItem of type RDLDocumenter gets the designer; every other
        ' named item is sited as a plain Component under its name.
        Dim item As XElement = items.FirstOrDefault(Function(e) e.Name.LocalName = "CustomReportItem" AndAlso Child(e, "Type") = "RDLDocumenter")
        For Each reportItem As XElement In items
            If reportItem IsNot item Then host.Container.Add(New Component, reportItem.Attribute("Name").Value)
        Next

        ' The documenter's designer, sited under its item's name; a new item gets its defaults.
        Dim designer As New RDLDocumenterDesigner
        ' A missing documenter is built with only its name and Type. It is appended to the Body's
        ' ReportItems, which is created if absent, and also to items, so that the later IndexOf
        ' finds it. InitializeNewComponent runs after siting, as the base class requires.
        If item Is Nothing Then
            item = New XElement(ns + "CustomReportItem", New XAttribute("Name", "RDLDocumenter1"), New XElement(ns + "Type", "RDLDocumenter"))
            Dim body As XElement = rdl.Descendants().First(Function(e) e.Name.LocalName = "Body")
            Dim bodyItems As XElement = body.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "ReportItems")
            If bodyItems Is Nothing Then
                bodyItems = New XElement(ns + "ReportItems")
                body.Add(bodyItems)
            End If
            bodyItems.Add(item)
            items.Add(item)
            host.Container.Add(designer, "RDLDocumenter1")
            designer.InitializeNewComponent()
        Else
            host.Container.Add(designer, item.Attribute("Name").Value)
            LoadItem(designer, item)
        End If

        ' The verb text must match exactly. It is invoked before SaveItem, so whatever the verb
        ' changes reaches the saved file.
        If args.Length = 2 Then
            Dim verb As DesignerVerb = designer.Verbs.Cast(Of DesignerVerb)().FirstOrDefault(Function(v) v.Text = args(1))
            If verb Is Nothing Then
                Console.Error.WriteLine("No verb named " & args(1) & "; the verbs are Document and Reset Defaults.")
                Return 1
            End If
            verb.Invoke()
        End If

        SaveItem(designer, item, ns)
        rdl.Save(reportPath)

        ' The designer's picture, as the design surface shows it.
        Using picture As New Bitmap(designer.Width.Pixels, designer.Height.Pixels)
            Using g As Graphics = Graphics.FromImage(picture)
                ' A fully transparent background, such as LoadItem's "Transparent" default, is
                ' painted white so the PNG has an opaque ground.
                g.Clear(If(designer.Style.BackgroundColor.ColorRgb.A = 0, Color.White, designer.Style.BackgroundColor.ColorRgb))
                designer.OnPaint(New PaintEventArgs(g, New Rectangle(Point.Empty, picture.Size)))
            End Using
            picture.Save(Path.ChangeExtension(reportPath, ".design.png"), ImageFormat.Png)
        End Using

        ' The report server's part: the saved item handed to its renderer.
        Dim saved As XElement = ReportItems(XDocument.Load(reportPath)).First(Function(e) e.Attribute("Name").Value = item.Attribute("Name").Value)
        ' The ID is the item's 1-based position among all named report items; for example, the
        ' third item gets "3".
        Dim runItem As New Rendering.CustomReportItem(saved.Attribute("Name").Value, CStr(items.IndexOf(item) + 1),
                                                      New Rendering.ReportSize(Child(saved, "Width")), New Rendering.ReportSize(Child(saved, "Height")))
        For Each prop As XElement In CustomProperties(saved)
            runItem.CustomProperties.Add(Child(prop, "Name"), Child(prop, "Value"))
        Next
        Dim style As XElement = ChildElement(saved, "Style")
        runItem.Style("BackgroundColor") = New Rendering.ReportColor(Child(style, "BackgroundColor"))
        runItem.Style("Color") = New Rendering.ReportColor(Child(style, "Color"))
        runItem.Style("FontSize") = New Rendering.ReportSize(Child(style, "FontSize"))
        Dim renderer As Rendering.ICustomReportItem = New RDLDocumenterRenderer
        renderer.CustomItem = runItem
        ' The rendered item must be an Image, and its bytes are written unchanged.
        File.WriteAllBytes(Path.ChangeExtension(reportPath, ".documenter.bmp"), CType(renderer.RenderItem, Rendering.Image).ImageData)

        For Each prop As KeyValuePair(Of String, String) In designer.CustomProperties
            Console.WriteLine(prop.Key & "=" & prop.Value)
        Next
        Return 0
    End Function

    ''' <summary>The named elements whose parent is ReportItems or CellContents, in any RDL namespace.</summary>
    Private Function ReportItems(ByVal rdl As XDocument) As List(Of XElement)
        ' Items inside tablix cells sit under CellContents, while others sit under ReportItems.
        ' Any element under either parent that has a Name attribute counts.
        Return rdl.Descendants().Where(Function(e) e.Attribute("Name") IsNot Nothing AndAlso e.Parent IsNot Nothing AndAlso
                                           (e.Parent.Name.LocalName = "ReportItems" OrElse e.Parent.Name.LocalName = "CellContents")).ToList()
    End Function

    Private Function ChildElement(ByVal parent As XElement, ByVal name As String) As XElement
        ' A Nothing parent gives Nothing, so Child and CustomProperties can be called on a Style
        ' or list that is missing.
        If parent Is Nothing Then Return Nothing
        Return parent.Elements().FirstOrDefault(Function(e) e.Name.LocalName = name)
    End Function

    ''' <summary>A child element's text, or Nothing.</summary>
    Private Function Child(ByVal parent As XElement, ByVal name As String) As String
        Dim element As XElement = ChildElement(parent, name)
        Return If(element Is Nothing, Nothing, element.Value)
    End Function

    Private Function CustomProperties(ByVal item As XElement) As IEnumerable(Of XElement)
        Dim list As XElement = ChildElement(item, "CustomProperties")
        Return If(list Is Nothing, Enumerable.Empty(Of XElement)(), list.Elements())
    End Function

    ''' <summary>Loads the item into its designer, with RDL's defaults for what the item leaves out.</summary>
    Private Sub LoadItem(ByVal designer As RDLDocumenterDesigner, ByVal item As XElement)
        ' If a name appears twice, the later value overwrites the earlier one in the dictionary.
        For Each prop As XElement In CustomProperties(item)
            designer.CustomProperties(Child(prop, "Name")) = Child(prop, "Value")
        Next
        Dim width As String = Child(item, "Width")
        Dim height As String = Child(item, "Height")
        ' A missing size takes the designer's default. A present size is converted to points; for
        ' example, "2in" becomes 144.
        designer.Width = If(width Is Nothing, designer.DefaultSize.Width, New Unit(New Rendering.ReportSize(width).ToPoints()))
        designer.Height = If(height Is Nothing, designer.DefaultSize.Height, New Unit(New Rendering.ReportSize(height).ToPoints()))
        Dim style As XElement = ChildElement(item, "Style")
        ' Style values the item leaves out take RDL's defaults: Transparent, Black and 10pt.
        designer.Style.BackgroundColor = New ReportColor With {.ColorRgb = New Rendering.ReportColor(If(Child(style, "BackgroundColor"), "Transparent")).ToColor()}
        designer.Style.Color = New ReportColor With {.ColorRgb = New Rendering.ReportColor(If(Child(style, "Color"), "Black")).ToColor()}
        designer.Style.FontSize = New StyleUnit(If(Child(style, "FontSize"), "10pt"))
    End Sub

    ''' <summary>Writes the designer's custom properties, size and style into the item.</summary>
    Private Sub SaveItem(ByVal designer As RDLDocumenterDesigner, ByVal item As XElement, ByVal ns As XNamespace)
        ' The whole CustomProperties list is replaced, so a property removed from the designer
        ' also leaves the RDL.
        Dim list As XElement = ChildElement(item, "CustomProperties")
        If list IsNot Nothing Then list.Remove()
        item.Add(New XElement(ns + "CustomProperties",
                              designer.CustomProperties.Select(Function(p) New XElement(ns + "CustomProperty", New XElement(ns + "Name", p.Key), New XElement(ns + "Value", p.Value)))))
        ' Sizes are always saved in points using the invariant culture, so the decimal separator
        ' is a point; for example, 144 is saved as "144pt".
        SetChild(item, "Width", designer.Width.Value.ToString(CultureInfo.InvariantCulture) & "pt", ns)
        SetChild(item, "Height", designer.Height.Value.ToString(CultureInfo.InvariantCulture) & "pt", ns)
        Dim style As XElement = ChildElement(item, "Style")
        If style Is Nothing Then
            style = New XElement(ns + "Style")
            item.Add(style)
        End If
        ' Colours are saved as a name or as #RRGGBB through ReportColor.ToString, and FontSize is
        ' saved as the text it was built from.
        SetChild(style, "BackgroundColor", designer.Style.BackgroundColor.ToString(), ns)
        SetChild(style, "Color", designer.Style.Color.ToString(), ns)
        SetChild(style, "FontSize", designer.Style.FontSize.ToString(), ns)
    End Sub

    ''' <summary>
    ''' Sets the first child with that local name, whatever its namespace, or appends a new child in
    ''' ns.
    ''' </summary>
    Private Sub SetChild(ByVal parent As XElement, ByVal name As String, ByVal value As String, ByVal ns As XNamespace)
        Dim element As XElement = ChildElement(parent, name)
        If element Is Nothing Then
            parent.Add(New XElement(ns + name, value))
        Else
            element.Value = value
        End If
    End Sub

End Module
