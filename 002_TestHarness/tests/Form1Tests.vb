Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's jobs, each played as its user plays it. Every script runs inside the
''' program's own application domain, so it reads the work folder from the current directory.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' These are the expected "DocTag|RDLCategory" rows for Documented.rdl in viewer order. The
    ''' array's Length is also the number of rows stored for each loaded file.
    ''' </summary>
    Private Shared ReadOnly Documented As String() = {"*Report|Report", "Title|Layout", "Table1|Layout", "Amount|Layout", "RDLDocumenter1|Layout",
                                                      "PageNumber|Layout", "Author|Custom", "DataSetName|Verbose", "Top|Verbose"}

    Private Shared Function StoredRows(ByVal rdl As String) As Integer
        ' The SQLite file "xmlRSdocs.sdf" lives in the work folder that each test sets up.
        Using connection As New SqliteConnection("Data Source=" & Work("xmlRSdocs.sdf"))
            connection.Open()
            ' Stored rows are counted by RDLFileName, which holds the path as picked, so callers
            ' pass Work(name).
            Using command As New SqliteCommand("SELECT COUNT(*) FROM RDLDocPrimary WHERE RDLFileName = @file", connection)
                command.Parameters.AddWithValue("@file", rdl)
                Return CInt(command.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>A .docRDL.xml made with the program's own DataSet1.</summary>
    Private Shared Sub WriteDocRdl(ByVal name As String, ByVal docTag As String)
        ' The program's own DataSet1 type is used so that the written XML follows the schema the
        ' program reads back.
        Dim rows As New Global.TestHarness.DataSet1
        ' One row whose DocTag is docTag and whose category is "Layout". Read back, it gives the
        ' single viewer row "Heading|Layout".
        rows.RDLDocPrimary.AddRDLDocPrimaryRow(docTag, "RDLDocumenter1", "A note", "Textbox", docTag, "Body", "", "Layout")
        rows.WriteXml(Work(name))
    End Sub

    <Fact>
    Public Sub OpensWithTheDefaultTransformAndReport1()
        Run(AddressOf OpensScript)
    End Sub

    Private Shared Sub OpensScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        User.OnUI(window, Function()
                              ' Every check on the window runs on its thread, because the script
                              ' plays on another thread.
                              Assert.Equal("RDLDoc Test Stuff", window.Text)
                              Assert.Equal("TestHarness.Report1.rdlc", Viewer(window).LocalReport.ReportEmbeddedResource)
                              For Each label As String In {"Label1", "Label2", "Label3", "Label4"}
                                  Assert.NotEmpty(window.Controls(label).Text)
                              Next
                              Dim documenter As Control = window.Controls("documenter")
                              Assert.True(documenter.Visible)
                              Assert.NotNull(documenter.BackgroundImage)
                              Assert.NotNull(window.Icon)
                              Assert.True(window.Controls("ReportViewerInfo").Visible)
                              Return True
                          End Function)
    End Sub

    <Fact>
    Public Sub CreateFromAnRdlWritesItsDocRdlXmlShowsAndStoresTheRows()
        Using New WorkFolder()
            Run(AddressOf CreateScript)
            Assert.True(File.Exists(Work("Documented.docRDL.xml")))
            ' After the script, the database must hold exactly one row per expected entry for
            ' Documented.rdl.
            Assert.Equal(Documented.Length, StoredRows(Work("Documented.rdl")))
        End Using
    End Sub

    Private Shared Sub CreateScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        ClickAndPick(u, window, "Button1", Work("Documented.rdl"))
        ' NoDialog fails when a modal dialog was left open over the window after the pick.
        User.NoDialog(window)
        Assert.Equal(Documented, ViewerRows(window, "DocTag", "RDLCategory"))
        Assert.True(User.OnUI(window, Function() Viewer(window).Visible AndAlso Not window.Controls("ReportViewerInfo").Visible))
    End Sub

    <Fact>
    Public Sub CreatingAgainReplacesTheStoredRowsAndAFileThatIsNotAnRdlIsRefused()
        Using New WorkFolder()
            ' The file is well-formed XML but not a report, so it must be refused before any
            ' .docRDL.xml is written.
            File.WriteAllText(Work("Notes.rdl"), "<Notes>not a report</Notes>")
            ' This transform outputs plain text, not DataSet XML, so loading its output fails.
            File.WriteAllText(Work("Text.xslt"), "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" &
                              "<xsl:output method=""text""/><xsl:template match=""/"">no rows</xsl:template></xsl:stylesheet>")
            Run(AddressOf CreateAgainScript)
            ' After two creates and a failed one, the count is still one set, so each create
            ' replaces the file's rows rather than adding to them.
            Assert.Equal(Documented.Length, StoredRows(Work("Documented.rdl")))
            Assert.False(File.Exists(Work("Notes.docRDL.xml")))
        End Using
    End Sub

    Private Shared Sub CreateAgainScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        ClickAndPick(u, window, "Button1", Work("Documented.rdl"))
        User.NoDialog(window)
        ClickAndPick(u, window, "Button1", Work("Documented.rdl"))
        User.NoDialog(window)
        ' Output that can't be shown: the load into the database fails, and the stored rows stay.
        ClickAndPick(u, window, "Button0", Work("Text.xslt"))
        User.NoDialog(window)
        ClickAndPick(u, window, "Button1", Work("Documented.rdl"))
        ' A failed load raises two message boxes in this order, and each is answered before the
        ' next pick.
        Assert.Contains("Could not load the file you chose", u.Message())
        Assert.Contains("Xml-CE autoload failed!", u.Message())
        ' The text transform is still in effect here, so the refusal comes from checking the file
        ' itself.
        ClickAndPick(u, window, "Button1", Work("Notes.rdl"))
        Assert.Contains("does not appear to be a valid RDL/RDLC file", u.Message())
    End Sub

    <Fact>
    Public Sub ReportFromADocRdlXmlShowsItsRowsAndAnUnreadableOneIsRefused()
        Using New WorkFolder()
            WriteDocRdl("Made.docRDL.xml", "Heading")
            File.WriteAllText(Work("Broken.docRDL.xml"), "not xml")
            Run(AddressOf DocRdlScript)
        End Using
    End Sub

    Private Shared Sub DocRdlScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        ClickAndPick(u, window, "Button2", Work("Made.docRDL.xml"))
        User.NoDialog(window)
        Assert.Equal({"Heading|Layout"}, ViewerRows(window, "DocTag", "RDLCategory"))

        ClickAndPick(u, window, "Button2", Work("Broken.docRDL.xml"))
        Assert.Contains("Could not load the file you chose", u.Message())
        ' After the failed load, the viewer is hidden and the info panel is shown again.
        Assert.True(User.OnUI(window, Function() Not Viewer(window).Visible AndAlso window.Controls("ReportViewerInfo").Visible))
    End Sub

    <Fact>
    Public Sub ReportFromTheDatabaseShowsTheRowsOfEveryRdlLoaded()
        Using New WorkFolder()
            ' The copy has the same content but a different path, so its rows are stored apart
            ' under their own RDLFileName.
            File.Copy(Work("Documented.rdl"), Work("Second.rdl"))
            Run(AddressOf DatabaseScript)
        End Using
    End Sub

    Private Shared Sub DatabaseScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        ClickAndPick(u, window, "Button1", Work("Documented.rdl"))
        User.NoDialog(window)
        ClickAndPick(u, window, "Button1", Work("Second.rdl"))
        User.NoDialog(window)
        User.Click(window, "Button3")
        User.NoDialog(window)
        ' The database report uses the embedded ReportMany layout rather than Report1.
        Assert.Equal("TestHarness.ReportMany.rdlc", User.OnUI(window, Function() Viewer(window).LocalReport.ReportEmbeddedResource))
        Dim files As List(Of String) = ViewerRows(window, "RDLFileName")
        Assert.Equal(Documented.Length, files.Where(Function(f) f = Work("Documented.rdl")).Count())
        Assert.Equal(Documented.Length, files.Where(Function(f) f = Work("Second.rdl")).Count())
        ' The total equals both sets, so the database report shows no rows beyond those two files.
        Assert.Equal(2 * Documented.Length, files.Count)
    End Sub

    <Fact>
    Public Sub ADatabaseThatCannotBeReachedDisablesDatabaseReporting()
        Using New WorkFolder(withDatabase:=False)
            Run(AddressOf UnreachableScript)
            Dim config As String = Work("SqlServer.config")
            ' This copies the program's config with DatabaseIsCompact flipped to False. Replace
            ' needs the exact text, including the LF and the indentation, so the next assert
            ' confirms the swap happened.
            File.WriteAllText(config, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestHarness.exe.config")).Replace(
                "<setting name=""DatabaseIsCompact"" serializeAs=""String"">" & vbLf & "        <value>True</value>",
                "<setting name=""DatabaseIsCompact"" serializeAs=""String"">" & vbLf & "        <value>False</value>"))
            Assert.Contains("<value>False</value>", File.ReadAllText(config))
            ' The same failure is played with each kind of database setting.
            Run(AddressOf UnreachableScript, config)
        End Using
    End Sub

    Private Shared Sub UnreachableScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        User.Click(window, "Button3")
        Assert.Contains("Could not load the data you chose", u.Message())
        ' After the failure, Button3 stays disabled for the rest of the session.
        Assert.False(User.OnUI(window, Function() window.Controls("Button3").Enabled))
    End Sub

    <Fact>
    Public Sub ASelectedTransformReplacesTheDefault()
        Using New WorkFolder()
            ' The transform emits one DataSet1 row in the dataset's default namespace, so the
            ' program reads it as "Mine|Custom".
            File.WriteAllText(Work("Mine.xslt"),
                "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"" xmlns=""http://tempuri.org/DataSet1.xsd"">" &
                "<xsl:template match=""/""><DataSet1><RDLDocPrimary><DocTag>Mine</DocTag><RDLCategory>Custom</RDLCategory></RDLDocPrimary></DataSet1></xsl:template>" &
                "</xsl:stylesheet>")
            Run(AddressOf TransformScript)
        End Using
    End Sub

    Private Shared Sub TransformScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        ClickAndPick(u, window, "Button0", Work("Mine.xslt"))
        User.NoDialog(window)
        ClickAndPick(u, window, "Button1", Work("Documented.rdl"))
        User.NoDialog(window)
        Assert.Equal({"Mine|Custom"}, ViewerRows(window, "DocTag", "RDLCategory"))
    End Sub

    <Fact>
    Public Sub CancellingOrABrokenTransformFallsBackToTheDefault()
        Using New WorkFolder()
            File.WriteAllText(Work("Broken.xslt"), "not a transform")
            Run(AddressOf FallBackScript)
        End Using
    End Sub

    Private Shared Sub FallBackScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        ClickAndPick(u, window, "Button0", Work("Broken.xslt"))
        ' A transform that cannot be loaded is reported, and the default then applies, so the next
        ' create gives the usual Documented rows.
        Assert.Contains("Could not load the XSLT file you chose", u.Message())
        ClickAndPick(u, window, "Button1", Work("Documented.rdl"))
        User.NoDialog(window)
        Assert.Equal(Documented, ViewerRows(window, "DocTag", "RDLCategory"))

        ' Cancelling the file dialog (path Nothing) reports that the default transform is being
        ' loaded.
        ClickAndPick(u, window, "Button0", Nothing)
        Assert.Contains("Loading default XSLT.", u.Message())
        ClickAndPick(u, window, "Button1", Work("Documented.rdl"))
        User.NoDialog(window)
        Assert.Equal(Documented, ViewerRows(window, "DocTag", "RDLCategory"))
    End Sub

    ''' <summary>Copies the program's embedded report definitions into a folder of the work folder.</summary>
    Private Shared Sub CopyReports(ByVal folder As String, ParamArray names() As String)
        Directory.CreateDirectory(Work(folder))
        For Each name As String In names
            ' Resources are named "TestHarness.<name>.rdlc" and are copied out with an upper-case
            ' ".RDLC" extension.
            Using definition As Stream = GetType(Global.TestHarness.Form1).Assembly.GetManifestResourceStream("TestHarness." & name & ".rdlc"),
                  copy As Stream = File.Create(Path.Combine(Work(folder), name & ".RDLC"))
                definition.CopyTo(copy)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub APickedFolderOfDocumentingRdlcsIsUsedForTheFollowingReports()
        Using New WorkFolder()
            CopyReports("Layouts", "Report1", "ReportMany")
            ' The "Half" folder holds only Report1, which must be refused as incomplete.
            CopyReports("Half", "Report1")
            WriteDocRdl("Made.docRDL.xml", "Heading")
            Run(AddressOf LayoutsScript)
        End Using
    End Sub

    Private Shared Sub LayoutsScript(ByVal u As User)
        Dim window As Form = MainWindow(u)
        ClickAndPick(u, window, "Button00", Path.Combine(Work("Half"), "Report1.RDLC"))
        Assert.Contains("did not contain both required reports", u.Message())
        ' Two files are selected at once by typing each full path in double quotes, separated by a
        ' space.
        ClickAndPick(u, window, "Button00", """" & Path.Combine(Work("Layouts"), "Report1.RDLC") & """ """ & Path.Combine(Work("Layouts"), "ReportMany.RDLC") & """")
        Assert.Contains("will be used", u.Message())
        User.Click(window, "Button3")
        User.NoDialog(window)
        ' The database report now loads ReportMany from the picked folder by path instead of the
        ' embedded resource.
        Assert.Equal(Path.Combine(Work("Layouts"), "ReportMany.RDLC"), User.OnUI(window, Function() Viewer(window).LocalReport.ReportPath))
        ClickAndPick(u, window, "Button2", Work("Made.docRDL.xml"))
        User.NoDialog(window)
        ' A .docRDL.xml report now uses the picked folder's Report1.
        Assert.Equal(Path.Combine(Work("Layouts"), "Report1.RDLC"), User.OnUI(window, Function() Viewer(window).LocalReport.ReportPath))
        Assert.Equal({"Heading|Layout"}, ViewerRows(window, "DocTag", "RDLCategory"))

        ' Cancelling the folder pick keeps the previous layout choices.
        ClickAndPick(u, window, "Button00", Nothing)
        Assert.Contains("Your previous RDLC choices will be loaded", u.Message())
    End Sub

End Class
