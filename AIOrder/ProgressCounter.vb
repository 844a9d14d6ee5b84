''' <summary>
''' Control that shows a "value / max" count and an animated processing message. The Value and Max
''' setters each rewrite the count label from both fields, so they can be set in either order. Each
''' timer tick advances a three-step phase that widens the gap before the dots.
''' </summary>
Public Class ProgressCounter

    Private _phase As Integer = 0
    Private _value As Integer = 0
    ''' <summary>
    ''' カウンターの値を取得または設定します。
    ''' </summary>
    Public Property Value() As Integer
        Get
            Return _value
        End Get
        Set(ByVal value As Integer)
            _value = value
            lblCount.Text = String.Format("{0} / {1}", _value, _max)
        End Set
    End Property
    Private _max As Integer = 0
    ''' <summary>
    ''' カウンターの最大値を取得または設定します。
    ''' </summary>
    Public Property Max() As Integer
        Get
            Return _max
        End Get
        Set(ByVal value As Integer)
            _max = value
            lblCount.Text = String.Format("{0} / {1}", _value, _max)
        End Set
    End Property

    Private Sub ProgressCounter_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Only Load blanks the count when Max is zero; later setters always write the "value /
        ' max" form, even "3 / 0".
        If _max = 0 Then
            lblCount.Text = String.Empty
        Else
            lblCount.Text = String.Format("{0} / {1}", _value, _max)
        End If

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Select Case _phase
            Case 0
                lblText.Text = "処理中..."
            Case 1
                lblText.Text = "処理中 ..."
            Case 2
                lblText.Text = "処理中  ..."
        End Select

        _phase += 1

        If _phase > 2 Then
            _phase = 0
        End If

    End Sub
End Class
