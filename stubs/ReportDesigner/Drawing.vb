' Stand-in for Report Designer's extension API (see CustomReportItemDesigner.vb): its drawing types.
Imports System.Drawing
Imports System.Globalization

Namespace Drawing

    ''' <summary>
    ''' A length on the design surface, held in points (1/72 inch); Pixels gives it at 96 dpi.
    ''' </summary>
    Public Structure Unit
        Private ReadOnly _points As Double

        Public Sub New(ByVal points As Double)
            _points = points
        End Sub

        ''' <summary>The length in points.</summary>
        Public ReadOnly Property Value() As Double
            Get
                Return _points
            End Get
        End Property

        Public ReadOnly Property Pixels() As Integer
            Get
                Return CInt(Math.Round(_points * 96 / 72))
            End Get
        End Property
    End Structure

    Public Structure DesignSize
        Private ReadOnly _width As Unit
        Private ReadOnly _height As Unit

        Public Sub New(ByVal width As Unit, ByVal height As Unit)
            _width = width
            _height = height
        End Sub

        Public ReadOnly Property Width() As Unit
            Get
                Return _width
            End Get
        End Property

        Public ReadOnly Property Height() As Unit
            Get
                Return _height
            End Get
        End Property
    End Structure

    ''' <summary>A style length as RDL writes it, such as "10pt", "2in" or "3cm".</summary>
    Public Class StyleUnit
        Private ReadOnly _text As String

        Public Sub New(ByVal text As String)
            _text = text
        End Sub

        Public ReadOnly Property Pixels() As Integer
            Get
                Return New Unit(RdlSize.ToPoints(_text)).Pixels
            End Get
        End Property

        ''' <summary>The RDL text, as the host saves it.</summary>
        Public Overrides Function ToString() As String
            Return _text
        End Function
    End Class

    ''' <summary>A style colour.</summary>
    Public Structure ReportColor
        Public ColorRgb As Color

        ''' <summary>The colour as RDL writes it: a name such as "Black" or "Transparent", else "#RRGGBB".</summary>
        Public Overrides Function ToString() As String
            If ColorRgb.IsNamedColor Then Return ColorRgb.Name
            Return String.Format(CultureInfo.InvariantCulture, "#{0:X2}{1:X2}{2:X2}", ColorRgb.R, ColorRgb.G, ColorRgb.B)
        End Function
    End Structure

End Namespace
