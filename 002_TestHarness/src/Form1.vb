' Turns a report definition file into a documentation XML file through an XSLT, then shows either
' that XML or rows stored in a database table in a local ReportViewer. On the file path, the
' chosen RDL/RDLC is loaded as an XmlDocument, transformed by Xslt1 into a ".docRDL.xml" file
' beside it, read into DataSet1 and shown with the Report1 layout. On the database path, every row
' of RDLDocPrimary is filled into DataSetMany from SQL Server or SQL Server Compact and shown with
' ReportMany. Form fields carry shared state: Xslt1, reportLocation for external layouts, and
' SqlCeConnection1, which is created lazily and dropped whenever compact reporting is switched
' off.
Imports Microsoft.Reporting.WinForms
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath

Public Class Form1
    ''' <summary>
    ''' Read by CreateDocRDLXML; SpecifyXSLT and InitializeDefaultXSLT replace it, and after either
    ''' returns it is never left Nothing.
    ''' </summary>
    Private Xslt1 As XslCompiledTransform
    ''' <summary>
    ''' Manifest resource name of the embedded default XSLT, in the namespace-dot-file form that
    ''' GetManifestResourceStream expects.
    ''' </summary>
    Private xsltDefaultFileName As String = "TestHarness.xmlRSDocs.xslt"
    Private exeLocation As String = ""
    ''' <summary>
    ''' Folder holding external Report1.RDLC and ReportMany.RDLC; empty means InitializeViewer uses
    ''' only the embedded layouts.
    ''' </summary>
    Private reportLocation As String = ""
    ''' <summary>
    ''' Held as Object and set to a SqlCeConnection only by InitializeCEDataConnection; Nothing
    ''' means compact-database use is unavailable, and callers test for Nothing before any CE work.
    ''' </summary>
    Private SqlCeConnection1 As Object = Nothing

    ''' <summary>
    ''' The default XSLT must be ready before any transform, the exe path feeds the config file name
    ''' shown in error messages, and the viewer starts on the Report1 layout bound to the XML
    ''' binding source.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        InitializeDefaultXSLT()
        exeLocation = Assembly.GetExecutingAssembly.Location
        InitializeViewer("TestHarness.Report1.rdlc")
    End Sub

    Private Sub Button0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button0.Click
        SpecifyXSLT()
    End Sub

    Private Sub Button00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button00.Click
        SpecifyDocumentingRDLCLocation()
    End Sub

    ''' <summary>
    ''' With autoload set, the CE connection is prepared first, so CreateDocRDLXML finds
    ''' SqlCeConnection1 set and can insert the new docXML; otherwise the insert step is skipped.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Attempt to establish connection to CE database for auto-load
        If My.Settings.AutoLoadCompactDatabase Then CheckSQLCeInitialization()
        CreateDocRDLXML()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ReportFromDocRDLXML()
    End Sub

    ''' <summary>
    ''' In compact mode the report runs only if a connection could be made; CheckSQLCeInitialization
    ''' may instead disable this button and leave SqlCeConnection1 Nothing.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If My.Settings.DatabaseIsCompact Then
            CheckSQLCeInitialization()
            'If isnot enabled, do nothing
            If IsNothing(SqlCeConnection1) = False Then ReportFromDocRDLData()
        Else
            ReportFromDocRDLData()
        End If
    End Sub

    ''' <summary>
    ''' tsSource is a docRDL.xml path, or, when tsSourceIsServerInfo is True, text describing the
    ''' server; either way it becomes the RDLDocInfo report parameter. XML data always uses Report1
    ''' and server data ReportMany, and InitializeViewer runs only when the current layout is the
    ''' other one, since it resets the viewer. Server errors are rethrown for ReportFromDocRDLData
    ''' to explain; file errors are shown here and the info panel is brought back.
    ''' </summary>
    Private Sub DisplayReport(ByVal tsSource As String, Optional ByVal tsSourceIsServerInfo As Boolean = False)

        Dim reportParams(0) As ReportParameter

        Try

            Array.Resize(reportParams, 1)
            ReportViewerInfo.Visible = False

            If tsSourceIsServerInfo Then
                'Refresh DataSet from a server
                GetDataSetFromServer()
                ' Both the embedded resource name and the external path are checked because
                ' InitializeViewer sets both; e.g. a viewer on TestHarness.Report1.rdlc receiving
                ' server data is switched to TestHarness.ReportMany.rdlc.
                If ReportViewer1.LocalReport.ReportEmbeddedResource.Contains("Report1") _
                OrElse ReportViewer1.LocalReport.ReportPath.Contains("Report1") Then
                    InitializeViewer("TestHarness.ReportMany.rdlc")
                End If
            Else
                'Refresh DataSet from an XML file
                DataSet1.Reset()
                ' After Reset drops prior tables and schema, ReadXml builds them from this file;
                ' LoadDocRDLtoCEServer later copies Tables(0) from this same DataSet, so this read
                ' must come before any CE autoload.
                DataSet1.ReadXml(tsSource)
                If ReportViewer1.LocalReport.ReportEmbeddedResource.Contains("ReportMany") _
                OrElse ReportViewer1.LocalReport.ReportPath.Contains("ReportMany") Then
                    InitializeViewer("TestHarness.Report1.rdlc")
                End If
            End If

            ReportViewer1.Visible = True
            ' The single parameter slot carries the source text into the layout's RDLDocInfo
            ' parameter.
            reportParams.SetValue(New ReportParameter("RDLDocInfo", tsSource), 0)
            ReportViewer1.LocalReport.SetParameters(reportParams)

            ReportViewer1.RefreshReport()


        Catch ex As Exception
            If tsSourceIsServerInfo Then
                Throw ex
            Else
                MessageBox.Show("Could not load the file you chose (" & tsSource & ") for display as report." & vbCr & vbCr & _
                                "(" & ex.Message & ")", _
                                   "Report display failed!", _
                                   MessageBoxButtons.OK, _
                                   MessageBoxIcon.Error)
                ReportViewer1.Visible = False
                ReportViewerInfo.Visible = True
            End If
        Finally
            reportParams = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' In compact mode the work goes to GetDataSetFromCEServer; otherwise all of RDLDocPrimary is
    ''' read through SqlConnection1 into a DataSetMany table of the same name. Errors pass up to
    ''' DisplayReport, which rethrows them for server data.
    ''' </summary>
    Private Sub GetDataSetFromServer()

        If My.Settings.DatabaseIsCompact Then
            GetDataSetFromCEServer()
            Exit Sub
        End If

        'Variables - clear out for safety, though local
        Dim command As SqlCommand
        Dim adapter As SqlDataAdapter = Nothing
        command = Nothing

        Try
            command = New SqlCommand("SELECT * FROM RDLDocPrimary")
            command.Connection = SqlConnection1

            command.Connection.Open()
            adapter = New SqlDataAdapter(command)
            ' Fill appends rows to an existing table without a key, so without Reset a second
            ' refresh would double every row.
            DataSetMany.Reset()
            adapter.Fill(DataSetMany, "RDLDocPrimary")
        Catch fl As Exception
            Throw fl
        Finally

            ' The connection is closed on success and on failure alike, so the next call can Open
            ' it again; opening an already open connection throws.
            If command.Connection.State.Equals(ConnectionState.Open) Then
                command.Connection.Close()
            End If

            If IsNothing(adapter) = False Then adapter.Dispose()
            If IsNothing(command) = False Then command.Dispose()
            adapter = Nothing
            command = Nothing

        End Try


    End Sub

    ''' <summary>
    ''' Same read as GetDataSetFromServer but through SqlCeConnection1, which must already hold a
    ''' SqlCeConnection from InitializeCEDataConnection; the late-bound assignment below relies on
    ''' that at run time.
    ''' </summary>
    Private Sub GetDataSetFromCEServer()

        'Variables - clear out for safety, though local
        Dim command As SqlServerCe.SqlCeCommand
        Dim adapter As SqlServerCe.SqlCeDataAdapter = Nothing
        command = Nothing

        Try
            command = New SqlServerCe.SqlCeCommand("SELECT * FROM RDLDocPrimary")
            command.Connection = SqlCeConnection1
            command.Connection.Open()
            adapter = New SqlServerCe.SqlCeDataAdapter(command)
            DataSetMany.Reset()
            adapter.Fill(DataSetMany, "RDLDocPrimary")

        Catch fl As Exception
            Throw fl
        Finally

            If command.Connection.State.Equals(ConnectionState.Open) Then
                command.Connection.Close()
            End If

            If IsNothing(adapter) = False Then adapter.Dispose()
            If IsNothing(command) = False Then command.Dispose()
            adapter = Nothing
            command = Nothing

        End Try


    End Sub

    ''' <summary>
    ''' Reset clears the previous layout and data sources, so exactly one data source is added per
    ''' call. With reportLocation set, the external file name is the second dot-separated part of
    ''' tsReport: TestHarness.ReportMany.rdlc gives reportLocation plus separator plus
    ''' ReportMany.RDLC.
    ''' </summary>
    Private Sub InitializeViewer(ByVal tsReport As String)
        Dim dFix As New ReportDataSource()

        ReportViewer1.Reset()

        ReportViewer1.LocalReport.ReportEmbeddedResource = tsReport
        ReportViewer1.LocalReport.EnableExternalImages = True
        ReportViewer1.LocalReport.EnableHyperlinks = True
        If reportLocation.Length = 0 Then
            ReportViewer1.LocalReport.ReportPath = ""
        Else
            ReportViewer1.LocalReport.ReportPath = reportLocation & Path.DirectorySeparatorChar & tsReport.Split(".")(1) & ".RDLC"
        End If

        ' The data source name must match the dataset name inside each layout: ReportMany reads
        ' DataSetMany_RDLDocPrimary through the database binding source, Report1 reads
        ' DataSet1_RDLDocPrimary through the XML binding source.
        If tsReport.Contains("ReportMany") = True Then
            'Does not yet make same source name pairs with many version
            dFix.Name = "DataSetMany_RDLDocPrimary"
            dFix.Value = rdlDocPrimaryBindingSourceDatabase
        Else
            dFix.Name = "DataSet1_RDLDocPrimary"
            dFix.Value = rdlDocPrimaryBindingSource
        End If

        ReportViewer1.LocalReport.DataSources.Add(dFix)

    End Sub

    ''' <summary>
    ''' A new transform replaces Xslt1 on every call, and it is loaded from the embedded stylesheet
    ''' only when the resource stream is found.
    ''' </summary>
    Private Sub InitializeDefaultXSLT()

        Xslt1 = New XslCompiledTransform

        'Load stream with embedded report resource
        Dim strm As Stream = Me.GetType.Assembly.GetManifestResourceStream(xsltDefaultFileName)
        Dim xsltTransform As XmlTextReader

        If IsNothing(strm) = False Then
            xsltTransform = New XmlTextReader(New StreamReader(strm))
            Xslt1.Load(xsltTransform)
            xsltTransform.Close()
            xsltTransform = Nothing

            strm.Close()
            strm.Dispose()
        End If
        strm = Nothing

    End Sub

    ''' <summary>
    ''' source is the RDL file path, stored as RDLFileName and used as the key; target, the docXML
    ''' path, appears only in the error message. Rows for that source are deleted first, so
    ''' reloading the same report replaces its rows instead of adding duplicates, and one insert
    ''' then runs per row of DataSet1.Tables(0).
    ''' </summary>
    Private Sub LoadDocRDLtoCEServer(ByVal source As Object, ByVal target As Object)

        Dim command As SqlServerCe.SqlCeCommand = Nothing
        Dim transaction As SqlServerCe.SqlCeTransaction = Nothing
        Dim ColObject As DataColumnCollection
        ' Each upper-case placeholder equals a column name in upper case and is replaced by that
        ' row's value; String.Replace is case-sensitive, so the mixed-case column list and the
        ' lower-case values keyword stay untouched.
        Dim insertCommand As String = _
            " insert into RDLDocPrimary " & _
            "(DocTag, DocParentTag, Value, RDLLayoutType," & _
            "RDLLayoutName, RDLLayoutParentTag, RDLLayoutParentName," & _
            "RDLCategory,RDLFileName) " & _
            "values ('DOCTAG','DOCPARENTTAG','VALUE','RDLLAYOUTTYPE','RDLLAYOUTNAME','RDLLAYOUTPARENTTAG','RDLLAYOUTPARENTNAME','RDLCATEGORY',@SourceFile) "
        Dim workcommand As String
        Dim thisName As String


        Try
            'This section strips out any duplicates
            command = New SqlServerCe.SqlCeCommand("DELETE FROM RDLDocPrimary WHERE RDLFileName = @SourceFile ")
            ' The same parameter stays on the command when CommandText changes, so every insert
            ' below also binds @SourceFile to the report path.
            command.Parameters.AddWithValue("@SourceFile", CStr(source))
            command.Connection = SqlCeConnection1
            command.Connection.Open()
            ' The delete and the inserts are kept together or not at all, so a failed load leaves
            ' the rows stored before.
            transaction = command.Connection.BeginTransaction()
            command.Transaction = transaction
            command.ExecuteNonQuery()

            ColObject = DataSet1.Tables(0).Columns


            For Each r As DataRow In DataSet1.Tables(0).Rows
                workcommand = insertCommand
                For Each c As DataColumn In ColObject
                    thisName = c.ColumnName
                    ' Doubling single quotes keeps a value such as it's intact inside the quoted
                    ' SQL literal as it''s.
                    workcommand = workcommand.Replace(thisName.ToUpper, r(thisName).ToString.Replace("'", "''"))
                Next
                command.CommandText = workcommand
                command.ExecuteNonQuery()
            Next
            ' Commit happens only after every row is inserted.
            transaction.Commit()


        Catch ex As Exception
            If IsNothing(transaction) = False Then transaction.Rollback()
            MessageBox.Show("Attempt to autoload docXML from " & target & "to " & vbCr & _
                           "CE database " & My.Settings.RDLDocCompactDatabase & " failed. " & vbCr & vbCr & _
                           "You may need to revise the connection information" & vbCr & _
                           "in " & exeLocation.Substring(exeLocation.LastIndexOf(Path.DirectorySeparatorChar) + 1) & ".config for your environment, or" & vbCr & _
                           "You may not have set up the CE runtime." & vbCr & vbCr & _
                           "(" & ex.Message & ")", _
                           "Xml-CE autoload failed!", _
                           MessageBoxButtons.OK, _
                           MessageBoxIcon.Error)
            ' Reporting is disabled silently because the message above has already told the user
            ' what failed.
            DisableDatabaseReporting(True)
        Finally

            If command.Connection.State.Equals(ConnectionState.Open) Then
                command.Connection.Close()
            End If
            If IsNothing(command) = False Then command.Dispose()
            command = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Runs only in compact mode and only while no connection exists. The entry assembly's
    ''' references are searched for a name containing SQLSERVERCE, and only when one loads is a
    ''' SqlCeConnection built from the compact connection string; it is not opened here, as each
    ''' command opens and closes it. Any failure leaves SqlCeConnection1 Nothing, and the Finally
    ''' then disables database reporting with a visible message.
    ''' </summary>
    Private Sub InitializeCEDataConnection()

        ' Use reflection to find out if sqlce is installed on the machine.
        If My.Settings.DatabaseIsCompact = True Then
            If IsNothing(SqlCeConnection1) Then

                Dim entryAssembly As Assembly = Assembly.GetEntryAssembly()
                Dim sqlceAssembly As Assembly = Nothing

                Try
                    For Each assemblyName As AssemblyName In entryAssembly.GetReferencedAssemblies
                        If assemblyName.ToString.ToUpper.Contains("SQLSERVERCE") = True Then
                            Try
                                ' A load failure is swallowed per assembly, so a later matching
                                ' reference can still succeed.
                                sqlceAssembly = System.Reflection.Assembly.Load(assemblyName.FullName)
                            Catch ex As Exception
                                sqlceAssembly = Nothing
                            End Try
                        End If
                    Next

                    If IsNothing(sqlceAssembly) = False Then
                        Dim sqlceConnection As New SqlServerCe.SqlCeConnection
                        sqlceConnection.ConnectionString = My.Settings.RDLDocCompactDatabase
                        SqlCeConnection1 = sqlceConnection
                        sqlceConnection = Nothing
                    Else
                        SqlCeConnection1 = Nothing
                    End If

                Catch ex As Exception

                    SqlCeConnection1 = Nothing

                Finally

                    entryAssembly = Nothing
                    sqlceAssembly = Nothing

                    If IsNothing(SqlCeConnection1) Then DisableDatabaseReporting()

                End Try
            End If
        End If

    End Sub


    ''' <summary>
    ''' Load errors are swallowed on purpose: a file that is not XML, or whose root element is not
    ''' Report, gets the invalid-file message instead. The output sits beside the input with a new
    ''' extension, e.g. Sales.rdl becomes Sales.docRDL.xml. It is displayed before the CE autoload
    ''' because that load copies rows from DataSet1, which DisplayReport fills.
    ''' </summary>
    Private Sub CreateDocRDLXML()

        If IsNothing(Xslt1) = False Then
            'Pick a file to document
            GetFile.Title = "Pick a RDL file to document"
            GetFile.Filter = "Report file (RDL or RDLC)|*.RDL;*.RDLC"
            GetFile.FileName = ""
            If GetFile.ShowDialog = DialogResult.OK Then
                If GetFile.FileName.Length > 0 Then
                    Dim rdlFilename As String
                    Dim xmlDoc As New XmlDocument
                    Try
                        xmlDoc.Load(GetFile.FileName)
                    Catch ex As Exception
                    End Try

                    If IsNothing(xmlDoc.DocumentElement) = False AndAlso xmlDoc.DocumentElement.Name = "Report" Then
                        rdlFilename = System.IO.Path.ChangeExtension(GetFile.FileName, ".docRDL.xml")
                        Dim rdlDoc As New XmlTextWriter(rdlFilename, Nothing)

                        Try
                            Xslt1.Transform(xmlDoc, rdlDoc)
                            ' Closing here flushes the file so DisplayReport reads complete
                            ' content.
                            rdlDoc.Close()

                            'Section for auto-loading embedded reports from RDLs
                            DisplayReport(rdlFilename)

                            'If using a CE database, insert this docXML into CE database 
                            If IsNothing(SqlCeConnection1) = False Then
                                ' All three conditions must hold: a live CE connection, compact
                                ' mode and the autoload setting.
                                If My.Settings.DatabaseIsCompact = True Then
                                    If My.Settings.AutoLoadCompactDatabase Then LoadDocRDLtoCEServer(GetFile.FileName, rdlFilename)
                                End If
                            End If

                        Catch ex As Exception
                            MessageBox.Show("Could not transform the report file you chose." & vbCr & vbCr & "(" & ex.Message & ")", _
                                            "Transform load failed!", _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Error)
                        Finally
                            rdlDoc.Close()
                            rdlDoc = Nothing
                        End Try
                    Else
                        MessageBox.Show("The file you chose (" & GetFile.FileName & ")" & vbCr & _
                                        "does not appear to be a valid RDL/RDLC file.", _
                                        "RDL load failed!", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                    End If
                    xmlDoc = Nothing
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Displays an existing docRDL.xml with the Report1 layout without running any transform.
    ''' </summary>
    Private Sub ReportFromDocRDLXML()
        'Pick a file to document
        GetFile.Title = "Pick any docRDL.xml file you have created"
        GetFile.Filter = "docRDL (*.docRDL.xml)|*.docRDL.xml"
        GetFile.FileName = ""
        If GetFile.ShowDialog = DialogResult.OK Then
            If GetFile.FileName.Length > 0 Then
                DisplayReport(GetFile.FileName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Catches errors rethrown by DisplayReport for server data, shows the full connection setting
    ''' with config advice, then silently disables database reporting. Split keeps only the text
    ''' before the first semicolon, e.g. A;B passes A as the display info.
    ''' </summary>
    Private Sub ReportFromDocRDLData()

        Dim sourceInfo As String

        Try
            If My.Settings.DatabaseIsCompact Then
                DisplayReport(My.Settings.RDLDocCompactDatabase, True)
            Else
                'Have separated the two different connection strings wth semicolon for now
                DisplayReport(My.Settings.RDLDocPrimaryDatabase.Split(";")(0), True)
            End If


        Catch ex As Exception
            If My.Settings.DatabaseIsCompact Then
                sourceInfo = My.Settings.RDLDocCompactDatabase
            Else
                sourceInfo = My.Settings.RDLDocPrimaryDatabase
            End If

            MessageBox.Show("Could not load the data you chose" & vbCr & "(server info : " & sourceInfo & ")" & vbCr & _
                            "for display as report." & vbCr & vbCr & _
                            "You may need to revise the connection information" & vbCr & _
                            "in " & exeLocation.Substring(exeLocation.LastIndexOf(Path.DirectorySeparatorChar) + 1) & ".config for your environment, or" & _
                            vbCr & "you may not have set up the database yet." & vbCr & vbCr & _
                            "(" & ex.Message & ")", _
                            "Report display failed!", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            DisableDatabaseReporting(True)
        End Try


    End Sub

    ''' <summary>
    ''' A choice is accepted once both layouts are known, either among the picked names or as files
    ''' in the folder of the first picked file. On failure reportLocation keeps its old value, which
    ''' default2String reports. The new folder takes effect only the next time InitializeViewer
    ''' runs, at the next layout switch.
    ''' </summary>
    Private Sub SpecifyDocumentingRDLCLocation()
        Dim hasReport1 As Boolean
        Dim hasReportMany As Boolean

        GetFile.Title = "Multi-select Report1.RDLC and ReportMany.RDLC in a folder"
        GetFile.Filter = "Documenting RDLCs|*.RDLC"
        GetFile.FileName = ""
        GetFile.Multiselect = True

        Dim default2String As String
        If reportLocation.Length = 0 Then
            default2String = "Default RDLCs"
        Else
            default2String = "Your previous RDLC choices"
        End If

        If GetFile.ShowDialog = DialogResult.OK Then

            'Verify that both expected reports present (at minimum - other users may have new RDLCs, in time)
            'Test for names
            For Each s As String In GetFile.FileNames
                ' Names are compared in upper case so Report1.rdlc and REPORT1.RDLC both count.
                If Path.GetFileName(s).ToUpper = "REPORT1.RDLC" Then
                    hasReport1 = True
                ElseIf Path.GetFileName(s).ToUpper = "REPORTMANY.RDLC" Then
                    hasReportMany = True
                End If
                If hasReport1 = False Then
                    If System.IO.File.Exists(Path.GetDirectoryName(GetFile.FileNames(0)) & Path.DirectorySeparatorChar & "REPORT1.RDLC") Then hasReport1 = True
                End If
                If hasReportMany = False Then
                    If System.IO.File.Exists(Path.GetDirectoryName(GetFile.FileNames(0)) & Path.DirectorySeparatorChar & "REPORTMANY.RDLC") Then hasReportMany = True
                End If

                If hasReport1 = True Then
                    If hasReportMany = True Then
                        reportLocation = Path.GetDirectoryName(s)
                        MessageBox.Show("Report1.RDLC and ReportMany.RDLC from " & vbCr & reportLocation & vbCr & _
                                            "will be used.", "External documenting reports found.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit For
                    End If
                End If
            Next
            If hasReport1 = False OrElse hasReportMany = False Then
                'Darn - no good
                MessageBox.Show("Your location did not contain both required reports " & vbCr & _
                    "(Report1.RDLC and ReportMany.RDLC)." & _
                     vbCr & vbCr & default2String & " will be loaded.", "Report information not supplied.", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        Else
            MessageBox.Show(default2String & " will be loaded.", "Report information not supplied.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' GetFile is shared with the single-file pickers, so multi-select is switched back off.
        GetFile.Multiselect = False


    End Sub

    ''' <summary>
    ''' Xslt1 is cleared first so that cancel, an empty name or a load error all end in the Finally
    ''' with the default reloaded; a custom transform stays in use for later CreateDocRDLXML calls.
    ''' </summary>
    Private Sub SpecifyXSLT()

        'Pick a file to document
        GetFile.Title = "Use your customized XSLT file (cancel for default)?"
        GetFile.Filter = "Transform for RDLDoc extraction|*.XSLT;*.XSL"
        GetFile.FileName = ""
        Xslt1 = Nothing
        Try
            If GetFile.ShowDialog = DialogResult.OK AndAlso GetFile.FileName.Length > 0 Then
                Xslt1 = New XslCompiledTransform

                Xslt1.Load(GetFile.FileName)

            Else
                MessageBox.Show("Loading default XSLT.", "No custom XSLT supplied", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not load the XSLT file you chose." & vbCr & "Default will be used." & _
                             vbCr & vbCr & "(" & ex.Message & ")", _
                                "Custom XSLT load failed!", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            Xslt1 = Nothing
        Finally
            If IsNothing(Xslt1) Then InitializeDefaultXSLT()
        End Try

    End Sub


#Region "Database Connection"


    ''' <summary>
    ''' Besides disabling Button3 it drops the connection; since CheckSQLCeInitialization only
    ''' initializes while Button3 is enabled, compact reporting stays off for the rest of the
    ''' session.
    ''' </summary>
    Private Sub DisableDatabaseReporting(Optional ByVal tSilent As Boolean = False)
        Button3.Enabled = False
        SqlCeConnection1 = Nothing

        If tSilent = False Then
            MessageBox.Show("You have set this application to Compact Database use, but " & vbCr & _
                            "an attempt to set up a CE Database connection object failed. " & vbCr & vbCr & _
                            "You may not have set up the CE runtime.", _
                            "CE setup failed!", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Initializes the CE connection only in compact mode, only when none exists and only while
    ''' database reporting is still enabled; any error disables reporting with a message.
    ''' </summary>
    Private Sub CheckSQLCeInitialization()

        Try
            If My.Settings.DatabaseIsCompact = True Then
                If IsNothing(SqlCeConnection1) Then
                    If Button3.Enabled Then InitializeCEDataConnection()
                End If
            End If
        Catch ex As Exception
            DisableDatabaseReporting()
        End Try

    End Sub

#End Region

End Class
