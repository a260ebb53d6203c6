' Stand-in for the report viewer control (namespace Microsoft.Reporting.WinForms), which no
' registry serves for Mono. It loads the report definition, refuses parameters and data sources
' that the definition does not declare, as report processing does, and on RefreshReport shows
' the parameter values and the bound rows in a grid. It lays out no report.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq

''' <summary>
''' RefreshReport and SetParameters both call DeclaredNames, which reads the definition again on
''' every call, from ReportPath or else the embedded resource. Each bound source replaces the grid's
''' data, so only the last one stays visible, unlike the real viewer, which renders every dataset.
''' </summary>
Public Class ReportViewer
    Inherits UserControl

    Private _localReport As New LocalReport
    Private _zoomPercent As Integer = 100
    Private ReadOnly _info As New Label With {.Dock = DockStyle.Top, .AutoSize = True}
    Private ReadOnly _grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Controls.Add(_grid)
        Controls.Add(_info)
    End Sub

    Public ReadOnly Property LocalReport() As LocalReport
        Get
            Return _localReport
        End Get
    End Property

    ''' <summary>
    ''' The value is only stored here; nothing scales the display, unlike the real viewer's zoom.
    ''' </summary>
    Public Property ZoomPercent() As Integer
        Get
            Return _zoomPercent
        End Get
        Set(ByVal value As Integer)
            _zoomPercent = value
        End Set
    End Property

    ''' <summary>Drops the report, its data sources and parameters.</summary>
    Public Sub Reset()
        _localReport = New LocalReport
        _grid.DataSource = Nothing
        _info.Text = ""
    End Sub

    ''' <summary>Processes the report; as in the viewer, a processing error is shown, not thrown.</summary>
    Public Sub RefreshReport()
        _grid.DataSource = Nothing
        Try
            Dim declared As List(Of String) = _localReport.DeclaredNames("DataSet")
            Dim lines As New List(Of String)
            For Each parameter As KeyValuePair(Of String, String) In _localReport.ParameterValues
                lines.Add(parameter.Key & ": " & parameter.Value)
            Next
            For Each source As ReportDataSource In _localReport.DataSources
                If Not declared.Contains(source.Name) Then
                    Throw New InvalidOperationException("The report definition has no dataset named '" & source.Name & "'.")
                End If
                Dim bindingSource As BindingSource = TryCast(source.Value, BindingSource)
                If bindingSource Is Nothing Then
                    _grid.DataSource = source.Value
                Else
                    _grid.DataSource = ListBindingHelper.GetList(bindingSource.DataSource, bindingSource.DataMember)
                End If
            Next
            _info.Text = String.Join(Environment.NewLine, lines.ToArray())
        Catch ex As Exception
            _grid.DataSource = Nothing
            _info.Text = "An error occurred during local report processing." & Environment.NewLine & ex.Message
        End Try
    End Sub
End Class

''' <summary>The report that the viewer processes on this machine.</summary>
Public Class LocalReport
    Private _reportEmbeddedResource As String = ""
    Private _reportPath As String = ""
    Private _enableExternalImages As Boolean
    Private _enableHyperlinks As Boolean
    Private ReadOnly _dataSources As New Collection(Of ReportDataSource)
    Friend ReadOnly ParameterValues As New Dictionary(Of String, String)

    ''' <summary>A report definition embedded in the program (its entry assembly).</summary>
    Public Property ReportEmbeddedResource() As String
        Get
            Return _reportEmbeddedResource
        End Get
        Set(ByVal value As String)
            _reportEmbeddedResource = value
        End Set
    End Property

    ''' <summary>A report definition file; when set, it is used instead of the embedded one.</summary>
    Public Property ReportPath() As String
        Get
            Return _reportPath
        End Get
        Set(ByVal value As String)
            _reportPath = value
        End Set
    End Property

    ''' <summary>
    ''' This and EnableHyperlinks are only stored here, whereas the real LocalReport uses them to
    ''' allow or block external images and hyperlinks.
    ''' </summary>
    Public Property EnableExternalImages() As Boolean
        Get
            Return _enableExternalImages
        End Get
        Set(ByVal value As Boolean)
            _enableExternalImages = value
        End Set
    End Property

    Public Property EnableHyperlinks() As Boolean
        Get
            Return _enableHyperlinks
        End Get
        Set(ByVal value As Boolean)
            _enableHyperlinks = value
        End Set
    End Property

    Public ReadOnly Property DataSources() As Collection(Of ReportDataSource)
        Get
            Return _dataSources
        End Get
    End Property

    Public Sub SetParameters(ByVal parameters As IEnumerable(Of ReportParameter))
        Dim declared As List(Of String) = DeclaredNames("ReportParameter")
        For Each parameter As ReportParameter In parameters
            If Not declared.Contains(parameter.Name) Then
                Throw New ArgumentException("The report definition has no parameter named '" & parameter.Name & "'.")
            End If
            ParameterValues(parameter.Name) = parameter.Value
        Next
    End Sub

    ''' <summary>The Name attributes of the definition's elements of one kind (DataSet, ReportParameter).</summary>
    Friend Function DeclaredNames(ByVal elementName As String) As List(Of String)
        Dim definition As XDocument
        If String.IsNullOrEmpty(_reportPath) Then
            Dim stream As Stream = Assembly.GetEntryAssembly().GetManifestResourceStream(_reportEmbeddedResource)
            If stream Is Nothing Then
                Throw New FileNotFoundException("The report definition '" & _reportEmbeddedResource & "' is not embedded in the program.")
            End If
            Using stream
                definition = XDocument.Load(stream)
            End Using
        Else
            definition = XDocument.Load(_reportPath)
        End If
        Dim names As New List(Of String)
        For Each element As XElement In definition.Descendants()
            If element.Name.LocalName = elementName AndAlso element.Attribute("Name") IsNot Nothing Then
                names.Add(element.Attribute("Name").Value)
            End If
        Next
        Return names
    End Function
End Class

Public Class ReportDataSource
    Private _name As String
    Private _value As Object

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property Value() As Object
        Get
            Return _value
        End Get
        Set(ByVal value As Object)
            _value = value
        End Set
    End Property
End Class

''' <summary>
''' Holds one value per parameter, where the library's ReportParameter carries a list of values.
''' </summary>
Public Class ReportParameter
    Private ReadOnly _name As String
    Private ReadOnly _value As String

    Public Sub New(ByVal name As String, ByVal value As String)
        _name = name
        _value = value
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Value() As String
        Get
            Return _value
        End Get
    End Property
End Class
