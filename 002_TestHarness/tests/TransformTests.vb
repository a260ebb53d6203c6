Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Xsl

''' <summary>
''' The default transform's rules, run as Form1 runs it: the embedded transform over an RDL,
''' its output read back by DataSet1. A row reads its eight columns joined by "|".
''' </summary>
Public Class TransformTests

    ''' <summary>
    ''' The program's own assembly, reached through Form1's type; the tests read the embedded
    ''' transform and Report1.rdlc from it as manifest resources, so they check the same build the
    ''' program runs.
    ''' </summary>
    Private Shared ReadOnly Program As Reflection.Assembly = GetType(Global.TestHarness.Form1).Assembly

    ''' <summary>
    ''' Runs the embedded transform over the RDL entirely in memory and reads its output back into a
    ''' DataSet1; each RDLDocPrimary row becomes its ItemArray values joined by "|", so an empty
    ''' column shows as nothing between two bars.
    ''' </summary>
    Private Shared Function Transform(ByVal rdl As XDocument) As List(Of String)
        Dim xslt As New XslCompiledTransform
        Using reader As New XmlTextReader(Program.GetManifestResourceStream("TestHarness.xmlRSDocs.xslt"))
            xslt.Load(reader)
        End Using
        Dim source As New XmlDocument
        ' The XDocument is written out as text and parsed again, because the transform is given an
        ' XmlDocument as its source.
        source.LoadXml(rdl.ToString())
        Dim output As New MemoryStream
        Dim writer As New XmlTextWriter(output, Nothing)
        xslt.Transform(source, writer)
        ' Flushing before ToArray makes sure that all of the writer's output is in the stream that
        ' ReadXml reads.
        writer.Flush()
        Dim rows As New Global.TestHarness.DataSet1
        ' ReadXml gets a new stream over a copy of the bytes, so it reads from the start without
        ' output being rewound.
        rows.ReadXml(New MemoryStream(output.ToArray()))
        Return rows.RDLDocPrimary.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToList()
    End Function

    ''' <summary>
    ''' Each call loads the RDL fresh from beside the test assembly, so one test's edits never reach
    ''' another test.
    ''' </summary>
    Private Shared Function Sample() As XDocument
        Return XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Documented.rdl"))
    End Function

    ''' <summary>The documenter's custom property of that name.</summary>
    Private Shared Function Note(ByVal rdl As XDocument, ByVal name As String) As XElement
        ' Returns the parent of the first element anywhere, in any namespace, that is named Name
        ' and whose text equals name. First throws if no such element exists.
        Return rdl.Descendants().First(Function(e) e.Name.LocalName = "Name" AndAlso e.Value = name).Parent
    End Function

    ''' <summary>
    ''' Looks the property up by its old name, then sets its Name and Value children in place, so a
    ''' rename and a new value happen in one call.
    ''' </summary>
    Private Shared Sub SetNote(ByVal rdl As XDocument, ByVal name As String, ByVal newName As String, ByVal value As String)
        Dim prop As XElement = Note(rdl, name)
        prop.Elements().First(Function(e) e.Name.LocalName = "Name").Value = newName
        prop.Elements().First(Function(e) e.Name.LocalName = "Value").Value = value
    End Sub

    <Fact>
    Public Sub GivesReportLayoutCustomAndVerboseRowsInThatOrder()
        ' The sample gives one Report row, five Layout rows, one Custom row and two Verbose rows,
        ' in that order; the last column names the row's kind.
        Assert.Equal({"*Report|RDLDocumenter1|Sales by month|Report||||Report",
                      "Title|RDLDocumenter1||Textbox|Title|Body||Layout",
                      "Table1|RDLDocumenter1|One row a sale|Tablix|Table1|Body||Layout",
                      "Amount|RDLDocumenter1||Textbox|Amount|Tablix|Table1|Layout",
                      "RDLDocumenter1|RDLDocumenter1||CustomReportItem|RDLDocumenter1|Body||Layout",
                      "PageNumber|RDLDocumenter1||Textbox|PageNumber|PageHeader||Layout",
                      "Author|RDLDocumenter1|Jane|||||Custom",
                      "DataSetName|Table1|Sales|Tablix|Table1|Body||Verbose",
                      "Top|Table1|0.5in|Tablix|Table1|Body||Verbose"}, Transform(Sample()))
    End Sub

    <Fact>
    Public Sub NotesAreTheCustomPropertiesThatStartWithThePrefix()
        Dim own As XDocument = Sample()
        ' With the prefix set to "Notes.", only properties that begin with it count as notes.
        ' Table1 keeps a note because it is renamed to match. The report loses its text and Author
        ' loses its Custom row, because neither is renamed.
        SetNote(own, "CustomPropertyNamePrefix", "CustomPropertyNamePrefix", "Notes.")
        SetNote(own, "RSdoc.Table1", "Notes.Table1", "Sales table")
        ' The verbose list "|Title|" picks Title alone, giving its Value, Top and Height rows in
        ' place of the sample's Table1 rows.
        SetNote(own, "RSdoc.verbose", "Notes.verbose", "|Title|")
        Dim rows As List(Of String) = Transform(own)
        Assert.Contains("Table1|RDLDocumenter1|Sales table|Tablix|Table1|Body||Layout", rows)
        Assert.Contains("*Report|RDLDocumenter1||Report||||Report", rows)
        Assert.DoesNotContain(rows, Function(r) r.EndsWith("|Custom"))
        Assert.Equal({"Value|Title|Monthly sales|Textbox|Title|Body||Verbose", "Top|Title|0in|Textbox|Title|Body||Verbose",
                      "Height|Title|0.3in|Textbox|Title|Body||Verbose"}, rows.Where(Function(r) r.EndsWith("|Verbose")))

        ' The test expects the same rows when the prefix property is gone altogether.
        Dim unnamed As XDocument = Sample()
        Note(unnamed, "CustomPropertyNamePrefix").Remove()
        Assert.Equal(Transform(Sample()), Transform(unnamed))
    End Sub

    <Fact>
    Public Sub TheVerboseListNamesWholeItemsInCellsToo()
        Dim rdl As XDocument = Sample()
        ' Only Amount's Value row comes out. "Table" gives nothing, so a name must match a whole
        ' entry between the bars, and an item inside a tablix cell can be listed too.
        SetNote(rdl, "RSdoc.verbose", "RSdoc.verbose", "|Table||Amount|")
        Assert.Equal({"Value|Amount|=Fields!Amount.Value|Textbox|Amount|Tablix|Table1|Verbose"},
                     Transform(rdl).Where(Function(r) r.EndsWith("|Verbose")))
    End Sub

    <Fact>
    Public Sub AnRdlOfAnotherVersionWithoutADocumenterGivesItsReportAndLayoutRows()
        ' Report1.rdlc has no documenter, so the second and third columns are empty in every row.
        Dim report1 As XDocument = XDocument.Load(Program.GetManifestResourceStream("TestHarness.Report1.rdlc"))
        Dim rows As List(Of String) = Transform(report1)
        Assert.Equal("*Report|||Report||||Report", rows(0))
        Assert.Equal("RDLDocInfo|||Textbox|RDLDocInfo|PageHeader||Layout", rows(1))
        Assert.Equal("RDLDocPrimary|||Table|RDLDocPrimary|Body||Layout", rows(2))
        Assert.Equal("RDLCategoryHeader|||Textbox|RDLCategoryHeader|Table|RDLDocPrimary|Layout", rows(3))
        ' The expected count is 19, and every row after the first is a Layout row. Without a
        ' documenter there are no Custom or Verbose rows.
        Assert.Equal(3 + 2 * 8, rows.Count)
        Assert.All(rows.Skip(1), Sub(r) Assert.EndsWith("|Layout", r))
    End Sub

End Class
