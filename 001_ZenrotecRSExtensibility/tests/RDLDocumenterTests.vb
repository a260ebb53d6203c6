Imports Microsoft.ReportingServices.ReportRendering

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The documenter control and its report-server renderer.</summary>
Public Class RDLDocumenterTests

    ''' <summary>How many rows of the picture hold a pixel close to the colour.</summary>
    Friend Shared Function InkRows(ByVal picture As Bitmap, ByVal ink As Color) As Integer
        ' Each row is counted once: the inner loop exits at the first matching pixel.
        Dim rows As Integer = 0
        For y As Integer = 0 To picture.Height - 1
            For x As Integer = 0 To picture.Width - 1
                Dim pixel As Color = picture.GetPixel(x, y)
                ' A pixel counts when the summed RGB differences are below 120. For example,
                ' (200,40,40) against pure red gives 55+40+40=135, so it is not counted.
                If Math.Abs(CInt(pixel.R) - ink.R) + Math.Abs(CInt(pixel.G) - ink.G) + Math.Abs(CInt(pixel.B) - ink.B) < 120 Then
                    rows += 1
                    Exit For
                End If
            Next
        Next
        Return rows
    End Function

    Private Shared Function Paint(ByVal documenter As RDLDocumenter) As Bitmap
        ' The bitmap has the control's size, and DrawToBitmap renders it with its current
        ' ForeColor, Font and ShowValue.
        Dim picture As New Bitmap(documenter.Width, documenter.Height)
        documenter.DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
        Return picture
    End Function

    <Fact>
    Public Sub PaintsDesignNameInForeColorAndFontWhileShowValueIsOn()
        Dim documenter As New RDLDocumenter With {.Size = New Size(240, 60), .BackColor = Color.White, .ForeColor = Color.Red}
        documenter.Font = New Font(FontFamily.GenericSansSerif, 8)
        ' Only the font size changes between the two paints, so the 20-point text must cover more
        ' rows than the 8-point text while the 8-point text covers at least one.
        Dim small As Integer = InkRows(Paint(documenter), Color.Red)
        documenter.Font = New Font(FontFamily.GenericSansSerif, 20)
        Dim large As Integer = InkRows(Paint(documenter), Color.Red)
        Assert.InRange(small, 1, large - 1)

        documenter.ForeColor = Color.Blue
        Dim recoloured As Bitmap = Paint(documenter)
        ' After recolouring, no red ink remains, and the blue row count equals the earlier red
        ' count, because only the colour changed.
        Assert.Equal(0, InkRows(recoloured, Color.Red))
        Assert.Equal(large, InkRows(recoloured, Color.Blue))

        documenter.ShowValue = False
        ' With ShowValue off, no pixel in the foreground colour is painted.
        Assert.Equal(0, InkRows(Paint(documenter), Color.Blue))
    End Sub

    <Fact>
    Public Sub SettersTrimAndKeepTheOldValueWhenTheNewOneIsRejected()
        Dim documenter As New RDLDocumenter
        documenter.DesignName = "  Sales notes  "
        ' Empty and Nothing values are rejected, so the trimmed "Sales notes" stays.
        documenter.DesignName = ""
        documenter.DesignName = Nothing
        Assert.Equal("Sales notes", documenter.DesignName)

        documenter.CustomPropertyNamePrefix = " notes"
        ' The value is trimmed and given a trailing dot: " notes" becomes "notes.".
        Assert.Equal("notes.", documenter.CustomPropertyNamePrefix)
        ' ".", "" and Nothing are each rejected, and "notes." is kept.
        documenter.CustomPropertyNamePrefix = "."
        documenter.CustomPropertyNamePrefix = ""
        documenter.CustomPropertyNamePrefix = Nothing
        Assert.Equal("notes.", documenter.CustomPropertyNamePrefix)
        ' A prefix that already ends in a dot is kept as it is, not doubled.
        documenter.CustomPropertyNamePrefix = "doc."
        Assert.Equal("doc.", documenter.CustomPropertyNamePrefix)
    End Sub

    Private Shared Function Render(ByVal showValue As String) As Bitmap
        ' The item is 2in by 0.5in. Process renders it at 144 by 36 pixels, which is 72 pixels per
        ' inch.
        Dim item As New CustomReportItem("RDLDocumenter1", "7", New ReportSize("2in"), New ReportSize("0.5in"))
        item.CustomProperties.Add("ShowValue", showValue)
        item.CustomProperties.Add("DesignName", "Documenter")
        item.Style("BackgroundColor") = New ReportColor("Yellow")
        item.Style("Color") = New ReportColor("#FF0000")
        item.Style("FontSize") = New ReportSize("10pt")
        Dim renderer As ICustomReportItem = New RDLDocumenterRenderer
        renderer.CustomItem = item
        Assert.Equal(ChangeType.Contents, renderer.Process())
        Dim image As Image = CType(renderer.RenderItem, Image)
        Assert.Equal("RDLDocumenter1", image.Name)
        Assert.Equal("image/bmp", image.MIMEType)
        Assert.Equal(Image.Sizings.Clip, image.Sizing)
        ' The rendered BMP bytes are decoded back into a Bitmap so that their pixels can be
        ' inspected.
        Return New Bitmap(New IO.MemoryStream(image.ImageData))
    End Function

    <Fact>
    Public Sub ProcessDrawsTheNameIntoABmpOfTheItemsSizeOnlyWhenShown()
        Dim shown As Bitmap = Render("True")
        Assert.Equal(New Size(144, 36), shown.Size)
        ' The corner pixel must be the yellow BackgroundColor style.
        Assert.Equal(Color.Yellow.ToArgb(), shown.GetPixel(0, 0).ToArgb())
        Assert.InRange(InkRows(shown, Color.Red), 1, 36)

        Dim hidden As Bitmap = Render("False")
        Assert.Equal(New Size(144, 36), hidden.Size)
        ' When hidden, each of the 36 rows holds near-white pixels and none are red or yellow, so
        ' neither the name nor the background is drawn.
        Assert.Equal(36, InkRows(hidden, Color.White))
        Assert.Equal(0, InkRows(hidden, Color.Red) + InkRows(hidden, Color.Yellow))
    End Sub

End Class
