''' <summary>
''' Draws barcodes with their digits under the bars into a rectangle of a Graphics: JAN (EAN-13
''' and EAN-8, the last digit replaced by the check digit the standard computes) and NW-7
''' (Codabar, the start and stop characters given in the code).
''' </summary>
Public Class SproutBarcode

    ' JAN: the L (odd parity) set of each digit; R is its complement and G the reverse of R.
    Private Shared ReadOnly JanL As String() = {"0001101", "0011001", "0010011", "0111101", "0100011", "0110001", "0101111", "0111011", "0110111", "0001011"}
    ' JAN-13: the parity of the six left digits, set by the first digit.
    Private Shared ReadOnly JanParity As String() = {"LLLLLL", "LLGLGG", "LLGGLG", "LLGGGL", "LGLLGG", "LGGLLG", "LGGGLL", "LGLGLG", "LGLGGL", "LGGLGL"}
    ' NW-7: bar, space, bar, space, bar, space, bar of each character, 1 for a wide element.
    Private Const NW7Characters As String = "0123456789-$:/.+ABCD"
    Private Shared ReadOnly NW7Patterns As String() = {"0000011", "0000110", "0001001", "1100000", "0010010", "1000010", "0100001", "0100100", "0110000", "1001000",
                                                       "0001100", "0011000", "1000101", "1010001", "1010100", "0010101", "0011010", "0101001", "0001011", "0001110"}

    ''' <summary>
    ''' The JAN check digit of the data digits: weights 3 and 1 alternating from the right.
    ''' </summary>
    Private Shared Function JanCheckDigit(data As String) As Integer
        Dim sum As Integer = 0
        For i As Integer = 0 To data.Length - 1
            sum += Val(data(data.Length - 1 - i)) * If(i Mod 2 = 0, 3, 1)
        Next
        Return (10 - sum Mod 10) Mod 10
    End Function

    ''' <summary>
    ''' Draws a JAN-13 (13 digits) or JAN-8 (8 digits) code; its last digit is drawn as the check
    ''' digit of the others.
    ''' </summary>
    Public Shared Sub JAN(code As String, x As Single, y As Single, width As Single, height As Single, g As Graphics)
        Dim digits As String = code.Substring(0, code.Length - 1)
        digits &= JanCheckDigit(digits).ToString()
        Dim modules As New Text.StringBuilder("101")
        Dim half As Integer = digits.Length \ 2
        Dim first As Integer = If(digits.Length = 13, 1, 0)
        For i As Integer = first To digits.Length - 1
            If i = half + first Then modules.Append("01010")
            Dim l As String = JanL(Val(digits(i)))
            Dim r As String = l.Replace("0", "x").Replace("1", "0").Replace("x", "1")
            If i >= half + first Then
                modules.Append(r)
            ElseIf first = 1 AndAlso JanParity(Val(digits(0)))(i - 1) = "G"c Then
                modules.Append(StrReverse(r))
            Else
                modules.Append(l)
            End If
        Next
        modules.Append("101")

        ' Seven modules of quiet zone on each side; the first JAN-13 digit stands in the left one.
        Dim moduleWidth As Single = width / (modules.Length + 14)
        Dim textHeight As Single = height / 4
        Dim left As Single = x + moduleWidth * 7
        For i As Integer = 0 To modules.Length - 1
            If modules(i) = "1"c Then
                g.FillRectangle(Brushes.Black, left + i * moduleWidth, y, moduleWidth, height - textHeight)
            End If
        Next
        DrawText(digits, x, y + height - textHeight, width, textHeight, g)
    End Sub

    ''' <summary>
    ''' Draws an NW-7 code, start and stop characters included (e.g. "A1234A"), with narrow
    ''' gaps between the characters and wide elements 2.5 times the narrow ones.
    ''' </summary>
    Public Shared Sub NW7(code As String, x As Single, y As Single, width As Single, height As Single, g As Graphics)
        Dim elements As New List(Of Single)
        For Each c As Char In code.ToUpper()
            If elements.Count > 0 Then elements.Add(1)
            For Each e As Char In NW7Patterns(NW7Characters.IndexOf(c))
                elements.Add(If(e = "1"c, 2.5F, 1))
            Next
        Next

        Dim narrow As Single = width / (elements.Sum() + 20)
        Dim textHeight As Single = height / 4
        Dim left As Single = x + narrow * 10
        For i As Integer = 0 To elements.Count - 1
            ' Each character starts with a bar, and the gap between two characters is a space.
            If i Mod 8 Mod 2 = 0 Then
                g.FillRectangle(Brushes.Black, left, y, elements(i) * narrow, height - textHeight)
            End If
            left += elements(i) * narrow
        Next
        DrawText(code, x, y + height - textHeight, width, textHeight, g)
    End Sub

    Private Shared Sub DrawText(text As String, x As Single, y As Single, width As Single, height As Single, g As Graphics)
        Using font As New Font("メイリオ", Math.Max(height * 0.6F, 1), GraphicsUnit.Pixel)
            Dim format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            g.DrawString(text, font, Brushes.Black, New RectangleF(x, y, width, height), format)
        End Using
    End Sub
End Class
