' Part of the stand-ins in stubs/: reads an RDL size such as "2in", "10pt", "3cm", "25mm" or "1pc".
Imports System.Globalization

Friend Module RdlSize
    ''' <summary>Returns the size in points (1/72 inch).</summary>
    Friend Function ToPoints(ByVal text As String) As Double
        Dim t As String = text.Trim()
        Dim number As Double = Double.Parse(t.Substring(0, t.Length - 2), CultureInfo.InvariantCulture)
        Select Case t.Substring(t.Length - 2).ToLowerInvariant()
            Case "in" : Return number * 72
            Case "cm" : Return number * 72 / 2.54
            Case "mm" : Return number * 72 / 25.4
            Case "pt" : Return number
            Case "pc" : Return number * 12
        End Select
        Throw New FormatException("Not an RDL size: " & text)
    End Function
End Module
