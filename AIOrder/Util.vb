''' <summary>
''' Stateless shared helpers. An error reporter shows a critical message box and then appends to a
''' log file. Rounding functions work on the magnitude and reapply the sign, so negative values
''' mirror positive ones. The rest are DBNull converters, a SQLite rounding-expression builder, a
''' millimetre to hundredths-of-an-inch conversion and a check digit calculation. No method shares
''' state, so call order does not matter.
''' </summary>
Public Class Util

    ''' <summary>
    ''' システムエラーのメッセージを表示します。
    ''' </summary>
    ''' <param name="ex">例外クラス</param>
    Public Shared Sub ShowCriticalMessage(ByVal ex As Exception)
        MsgBox("システムエラーが発生しました。" & vbNewLine &
               "サポート会社までご連絡をお願いします。" & vbNewLine & vbNewLine &
               "エラーの詳細:" & vbNewLine &
               ex.Message, MsgBoxStyle.Critical, "AI 発注システム")
        Try
            ' The relative path puts the file under a Log folder in the working directory, and
            ' each call appends. An IOException, including a missing folder, is caught and
            ' ignored, leaving only the message box; other exception types propagate.
            Dim sw As New IO.StreamWriter("Log\log.txt", True)
            sw.WriteLine("{0} - {1}", Now.ToString("yyyy/MM/dd HH:mm:ss"), ex.Message)
            sw.Close()
        Catch ex2 As IO.IOException
        End Try
    End Sub

    ''' <summary>
    ''' 小数点が発生する除算の結果（商）に対し、ゼロ相殺演算による小数点以下の切り捨てを行います。
    ''' </summary>
    ''' <param name="d">対象の数値</param>
    ''' <returns>結果の商</returns>
    ''' <remarks>正数の場合、小数点以下は無視される。</remarks>
    Public Shared Function FloorZero(ByVal d As Decimal) As Decimal
        ' Truncates toward zero by flooring the magnitude and restoring the sign: -2.7 gives -2,
        ' where Math.Floor alone gives -3. The Double overload works the same way.
        If d >= 0 Then
            Return Math.Floor(d)
        Else
            Return Math.Floor(Math.Abs(d)) * -1
        End If
    End Function

    ''' <summary>
    ''' 小数点が発生する除算の結果（商）に対し、ゼロ相殺演算による小数点以下の切り捨てを行います。
    ''' </summary>
    ''' <param name="d">対象の数値</param>
    ''' <returns>結果の商</returns>
    ''' <remarks>正数の場合、小数点以下は無視される。</remarks>
    Public Shared Function FloorZero(ByVal d As Double) As Double
        If d >= 0 Then
            Return Math.Floor(d)
        Else
            Return Math.Floor(Math.Abs(d)) * -1
        End If
    End Function

    ''' <summary>
    ''' 小数点が発生する除算の結果（商）に対し、ゼロ相殺演算による小数点以下の繰り上げを行います。
    ''' </summary>
    ''' <param name="d">対象の数値</param>
    ''' <returns>結果の商</returns>
    Public Shared Function CeilingZero(ByVal d As Decimal) As Decimal
        ' Rounds away from zero through the ceiling of the magnitude: -2.3 gives -3, where
        ' Math.Ceiling alone gives -2.
        If d >= 0 Then
            Return Math.Ceiling(d)
        Else
            Return Math.Ceiling(Math.Abs(d)) * -1
        End If
    End Function

    ''' <summary>
    ''' 小数点が発生する除算の結果（商）に対し、ゼロ相殺演算による小数点以下の繰り上げを行います。
    ''' </summary>
    ''' <param name="d">対象の数値</param>
    ''' <returns>結果の商</returns>
    Public Shared Function CeilingZero(ByVal d As Double) As Double
        If d >= 0 Then
            Return Math.Ceiling(d)
        Else
            Return Math.Ceiling(Math.Abs(d)) * -1
        End If
    End Function

    ''' <summary>
    ''' 小数点が発生する除算の結果（商）に対し、ゼロ相殺演算による小数点以下の四捨五入を行います。
    ''' </summary>
    ''' <param name="d">対象の数値</param>
    ''' <returns>四捨五入処理を行った商</returns>
    Public Shared Function RoundZero(ByVal d As Decimal) As Decimal
        ' Ties go away from zero on both sides: 2.5 gives 3 and -2.5 gives -3.
        If d >= 0 Then
            Return Math.Round(d, MidpointRounding.AwayFromZero)
        Else
            Return Math.Round(Math.Abs(d), MidpointRounding.AwayFromZero) * -1
        End If
    End Function

    ''' <summary>
    ''' 小数点が発生する除算の結果（商）に対し、ゼロ相殺演算による小数点以下の四捨五入を行います。
    ''' </summary>
    ''' <param name="value">対象の数値</param>
    ''' <returns>四捨五入処理を行った商</returns>
    Public Shared Function RoundZero(ByVal value As Double) As Double
        If value >= 0 Then
            Return Math.Round(value, MidpointRounding.AwayFromZero)
        Else
            Return Math.Round(Math.Abs(value), MidpointRounding.AwayFromZero) * -1
        End If
    End Function

    ''' <summary>
    ''' 小数点が発生する除算の結果（商）に対し、ゼロ相殺演算による小数点以下の四捨五入を行います。
    ''' </summary>
    ''' <param name="d">対象の数値</param>
    ''' <returns>四捨五入処理を行った商</returns>
    Public Shared Function RoundZero(ByVal d As Decimal, ByVal decimals As Integer) As Decimal
        ' Rounds to the given number of fractional digits: -1.235 with 2 gives -1.24. A decimals
        ' value outside 0 to 28 makes Math.Round throw.
        If d >= 0 Then
            Return Math.Round(d, decimals, MidpointRounding.AwayFromZero)
        Else
            Return Math.Round(Math.Abs(d), decimals, MidpointRounding.AwayFromZero) * -1
        End If
    End Function

    ''' <summary>
    ''' 小数点が発生する除算の結果（商）に対し、ゼロ相殺演算による小数点以下の四捨五入を行います。
    ''' </summary>
    ''' <param name="value">対象の数値</param>
    ''' <param name="digits">端数処理の小数点位置</param>
    ''' <returns>四捨五入処理を行った商</returns>
    Public Shared Function RoundZero(ByVal value As Double, ByVal digits As Integer) As Double
        If value >= 0 Then
            Return Math.Round(value, digits, MidpointRounding.AwayFromZero)
        Else
            Return Math.Round(Math.Abs(value), digits, MidpointRounding.AwayFromZero) * -1
        End If
    End Function

    ''' <summary>
    ''' 指定した変数が DBNull の場合、0 を返します。
    ''' </summary>
    ''' <param name="value">対象の変数</param>
    ''' <returns>DBNull でない場合、指定された値</returns>
    Public Shared Function NullZero(ByVal value As Object) As Double
        ' Any value other than DBNull goes through CDbl, which throws InvalidCastException for
        ' non-numeric text; Nothing converts to 0.
        If value Is DBNull.Value Then
            Return 0
        End If
        Return CDbl(value)
    End Function

    ''' <summary>
    ''' 指定した変数が DBNull の場合、空文字列（String.Empty）を返します。
    ''' </summary>
    ''' <param name="value">対象の変数</param>
    ''' <returns>DBNull でない場合、指定された値</returns>
    Public Shared Function NullStr(ByVal value As Object) As String
        If value Is DBNull.Value Then
            Return String.Empty
        End If
        Return CStr(value)
    End Function


    ''' <summary>
    ''' [Sqlite 用] 端数処理を行うカラム定義を生成します。
    ''' </summary>
    ''' <param name="valueField">端数処理を行う元の値のカラム定義</param>
    ''' <param name="roundTypeField">端数処理の種別（1:切り捨て, 2:切り上げ, 3:四捨五入）</param>
    ''' <param name="colAlias">カラムの別名</param>
    ''' <returns>端数処理を行うカラム定義</returns>
    Public Shared Function CreateSqliteRoundField(ByVal valueField As String, ByVal roundTypeField As String, ByVal colAlias As String) As String
        ' Only Nothing suppresses the alias; any other value is appended after "as".
        Dim strAlias As String = String.Empty
        If colAlias IsNot Nothing Then strAlias = String.Format(" as {0}", colAlias)
        ' Builds a SQL CASE expression as text, with {0} the value expression, {1} the rounding
        ' type and {2} the alias, all inserted unchanged. Each branch works on abs({0}) and then
        ' multiplies by the original sign. Type '1' gives the floor of the magnitude, so -2.7
        ' becomes -2. Type '2' gives the ceiling, subtracting 1 when round(abs + 0.5) overshoots
        ' by exactly 1, so 2.0 stays 2. Type '3' rounds ties to even: 2.5 becomes 2 and 3.5
        ' becomes 4. Any other type matches no branch and yields NULL.
        Return String.Format("case " &
                             "when {1} = '1' then cast(round(abs({0}) - 0.5) + CASE WHEN abs({0}) >= 0.5 OR abs({0}) - round(abs({0}) - 0.5) != 1.0 THEN 0.0 ELSE 1.0 END as integer) * case when {0} >= 0 then 1 else -1 end " &
                             "     when {1} = '2' then cast(round(abs({0}) + 0.5) - CASE WHEN abs({0}) <= - 0.5 OR round(abs({0}) + 0.5) - abs({0}) != 1.0 THEN 0.0 ELSE 1.0 END as integer) * case when {0} >= 0 then 1 else -1 end " &
                             "     when {1} = '3' then cast(round(abs({0})) + CASE WHEN abs(abs({0}) - round(abs({0}))) != 0.5 OR abs(round(abs({0})) % 2) = 0 THEN 0.0 ELSE CASE WHEN abs({0}) > 0 THEN - 1.0 ELSE 1.0 END END as integer) * case when {0} >= 0 then 1 else -1 end " &
                             "end{2} ", valueField, roundTypeField, strAlias)
    End Function

    ''' <summary>
    ''' ミリメートルをセンチインチに換算します。
    ''' </summary>
    ''' <param name="millimeter">ミリメートル</param>
    ''' <returns>センチインチ</returns>
    Public Shared Function MmToCI(ByVal millimeter As Single) As Single
        ' Delegates to MillimeterToCentiInch, so both always agree.
        Return MillimeterToCentiInch(millimeter)
    End Function


    ''' <summary>
    ''' ミリメートルをセンチインチに換算します。
    ''' </summary>
    ''' <param name="millimeter">ミリメートル</param>
    ''' <returns>センチインチ</returns>
    Public Shared Function MillimeterToCentiInch(ByVal millimeter As Single) As Single
        ' One millimetre is 1/25.4 inch, about 3.93701 hundredths of an inch, so 25.4 mm gives
        ' about 100. System.Drawing.Printing measures margins and page sizes in this unit.
        Return CSng(millimeter * 3.93701)
    End Function

    ''' <summary>
    ''' 指定された文字列に対して「チェックディジット (モジュラス 10, 加重 1)」を計算します。
    ''' </summary>
    ''' <param name="strCd">計算対象の数値</param>
    ''' <returns>計算結果</returns>
    ''' <remarks>計算根拠となるフォーマットは http://www.gs1.or.jp/product/barcode/symbol/check_digit.html に記載している。</remarks>
    Public Shared Function CheckDigitM10W1(ByVal strCd As String) As String

        Try
            Dim nCnt As Int16
            ' Inputs of 11 or more characters return an empty string. An empty input skips the
            ' loop and returns "0".
            Dim nLenData As Int16 = CShort(Len(strCd))
            If nLenData >= 11 Then
                Return String.Empty
            End If

            Dim nVal As Int16
            Dim nSum As Int16
            Dim nCalcData As Int16
            Dim nData As Int16 = 0

            For nCnt = 1 To nLenData
                ' Weights run from length+1 on the first character down to 2 on the last, and Val
                ' reads a non-digit as 0. For "12", 1×3 = 3 and 2×2 = 4.
                nVal = CShort(Val(Mid(strCd, nCnt, 1)) * (nLenData + 1 - (nCnt - 1)))
                Select Case Len(CStr(nVal))
                    Case 1
                        nSum = nVal
                    Case 2
                        ' A two-digit product is replaced by the sum of its digits, so 14 counts
                        ' as 5.
                        nSum = CShort(Val(Left(CStr(nVal), 1)) + Val(Right(CStr(nVal), 1)))
                    Case Else
                        Return String.Empty
                End Select
                nData = nData + nSum
            Next
            ' The result is 10 minus the last digit of the total, or 0 when that digit is 0. For
            ' "12", the total 7 gives "3".
            nCalcData = CShort(Val(Right(CStr(nData), 1)))
            If nCalcData = 0 Then
                CheckDigitM10W1 = CStr(0)
                Exit Function
            End If
            CheckDigitM10W1 = CStr(10 - nCalcData)
            Exit Function
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

End Class
