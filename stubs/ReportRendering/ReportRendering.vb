' Stand-in for the report server's custom report item API, which no registry serves and which
' lives inside the report server. It holds only the members that the documenter's renderer and
' its host call: the host builds a CustomReportItem from the RDL and hands it to the item.
Imports System.Drawing

''' <summary>A custom report item's run-time part, which the report server creates and calls.</summary>
Public Interface ICustomReportItem
    WriteOnly Property CustomItem() As CustomReportItem
    ReadOnly Property RenderItem() As ReportItem
    ReadOnly Property Action() As Action
    Function Process() As ChangeType
End Interface

''' <summary>What Process changed.</summary>
Public Enum ChangeType
    Contents
End Enum

''' <summary>An action attached to a report item.</summary>
Public Class Action
End Class

''' <summary>A report item as the renderer receives it.</summary>
Public MustInherit Class ReportItem
    Private ReadOnly _name As String
    Private ReadOnly _id As String

    Protected Sub New(ByVal name As String, ByVal id As String)
        _name = name
        _id = id
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property ID() As String
        Get
            Return _id
        End Get
    End Property
End Class

''' <summary>The RDL CustomReportItem handed to its ICustomReportItem.</summary>
Public Class CustomReportItem
    Inherits ReportItem

    Private ReadOnly _width As ReportSize
    Private ReadOnly _height As ReportSize
    Private ReadOnly _customProperties As New CustomPropertyCollection
    Private ReadOnly _style As New Style

    Public Sub New(ByVal name As String, ByVal id As String, ByVal width As ReportSize, ByVal height As ReportSize)
        MyBase.New(name, id)
        _width = width
        _height = height
    End Sub

    Public ReadOnly Property Width() As ReportSize
        Get
            Return _width
        End Get
    End Property

    Public ReadOnly Property Height() As ReportSize
        Get
            Return _height
        End Get
    End Property

    Public ReadOnly Property CustomProperties() As CustomPropertyCollection
        Get
            Return _customProperties
        End Get
    End Property

    Public ReadOnly Property Style() As Style
        Get
            Return _style
        End Get
    End Property
End Class

''' <summary>Style values by RDL name: a ReportColor for colours, a ReportSize for sizes.</summary>
Public Class Style
    Private ReadOnly _values As New Dictionary(Of String, Object)

    ''' <summary>Nothing when the style does not set the value.</summary>
    Default Public Property Item(ByVal name As String) As Object
        Get
            Dim value As Object = Nothing
            _values.TryGetValue(name, value)
            Return value
        End Get
        Set(ByVal value As Object)
            _values(name) = value
        End Set
    End Property
End Class

Public Class CustomPropertyCollection
    Private ReadOnly _properties As New Dictionary(Of String, CustomProperty)

    ''' <summary>Nothing when the item has no custom property of that name.</summary>
    Default Public ReadOnly Property Item(ByVal name As String) As CustomProperty
        Get
            Dim prop As CustomProperty = Nothing
            _properties.TryGetValue(name, prop)
            Return prop
        End Get
    End Property

    Public Sub Add(ByVal name As String, ByVal value As Object)
        _properties(name) = New CustomProperty(value)
    End Sub
End Class

Public Class CustomProperty
    Private ReadOnly _value As Object

    Public Sub New(ByVal value As Object)
        _value = value
    End Sub

    Public ReadOnly Property Value() As Object
        Get
            Return _value
        End Get
    End Property
End Class

''' <summary>An image report item, which a custom report item can render itself into.</summary>
Public Class Image
    Inherits ReportItem

    Public Enum Sizings
        Clip
    End Enum

    Private _mimeType As String
    Private _imageData As Byte()
    Private _sizing As Sizings

    Public Sub New(ByVal name As String, ByVal id As String)
        MyBase.New(name, id)
    End Sub

    Public Property MIMEType() As String
        Get
            Return _mimeType
        End Get
        Set(ByVal value As String)
            _mimeType = value
        End Set
    End Property

    Public Property ImageData() As Byte()
        Get
            Return _imageData
        End Get
        Set(ByVal value As Byte())
            _imageData = value
        End Set
    End Property

    Public Property Sizing() As Sizings
        Get
            Return _sizing
        End Get
        Set(ByVal value As Sizings)
            _sizing = value
        End Set
    End Property
End Class

''' <summary>An RDL colour such as "Black", "#4080FF" or "Transparent".</summary>
Public Class ReportColor
    Private ReadOnly _color As Color

    Public Sub New(ByVal text As String)
        _color = ColorTranslator.FromHtml(text.Trim())
    End Sub

    Public Function ToColor() As Color
        Return _color
    End Function
End Class

''' <summary>An RDL size such as "2in", "10pt" or "3cm".</summary>
Public Class ReportSize
    Private ReadOnly _points As Double

    Public Sub New(ByVal text As String)
        _points = RdlSize.ToPoints(text)
    End Sub

    Public Function ToPoints() As Double
        Return _points
    End Function
End Class
