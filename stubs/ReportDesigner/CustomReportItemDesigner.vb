' Stand-in for Report Designer's extension API, which no registry serves and which lives inside
' the designer host. It holds only the members that the documenter's designer and its host call.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports Microsoft.ReportDesigner.Drawing

''' <summary>
''' Names the report item type (the RDL CustomReportItem's Type) that a designer class serves.
''' </summary>
<AttributeUsage(AttributeTargets.Class)> _
Public NotInheritable Class CustomReportItemAttribute
    Inherits Attribute

    Public Sub New(ByVal name As String)
    End Sub
End Class

''' <summary>
''' Base of a custom report item's designer. The designer host sites it under its item's name and
''' keeps the item's custom properties, size and style in it; it saves them into the RDL.
''' </summary>
Public MustInherit Class CustomReportItemDesigner
    Inherits Component

    Private ReadOnly _customProperties As New Dictionary(Of String, String)
    Private ReadOnly _style As New Style
    Private _width As Unit
    Private _height As Unit

    Public ReadOnly Property CustomProperties() As Dictionary(Of String, String)
        Get
            Return _customProperties
        End Get
    End Property

    Public ReadOnly Property Style() As Style
        Get
            Return _style
        End Get
    End Property

    Public Property Width() As Unit
        Get
            Return _width
        End Get
        Set(ByVal value As Unit)
            _width = value
        End Set
    End Property

    Public Property Height() As Unit
        Get
            Return _height
        End Get
        Set(ByVal value As Unit)
            _height = value
        End Set
    End Property

    ''' <summary>Called by the host once, after siting, when the item is new on the report.</summary>
    Public Overridable Sub InitializeNewComponent()
    End Sub

    ''' <summary>Draws the item on the design surface.</summary>
    Public MustOverride Sub OnPaint(ByVal e As PaintEventArgs)

    Public MustOverride ReadOnly Property DefaultSize() As DesignSize

    Public MustOverride ReadOnly Property Verbs() As DesignerVerbCollection

    ''' <summary>
    ''' Asks the host to repaint the item. This stand-in has no design surface: its host paints
    ''' through OnPaint whenever it wants a picture.
    ''' </summary>
    Public Sub Invalidate()
    End Sub
End Class

''' <summary>The item's style as the designer edits it.</summary>
Public Class Style
    Private _backgroundColor As ReportColor
    Private _color As ReportColor
    Private _fontSize As StyleUnit

    Public Property BackgroundColor() As ReportColor
        Get
            Return _backgroundColor
        End Get
        Set(ByVal value As ReportColor)
            _backgroundColor = value
        End Set
    End Property

    Public Property Color() As ReportColor
        Get
            Return _color
        End Get
        Set(ByVal value As ReportColor)
            _color = value
        End Set
    End Property

    Public Property FontSize() As StyleUnit
        Get
            Return _fontSize
        End Get
        Set(ByVal value As StyleUnit)
            _fontSize = value
        End Set
    End Property
End Class
