''' <summary>
''' A dialog that edits five text filter values: item name, shelf number, class code, JAN code and
''' EOS code. A caller sets FilterData before showing it and reads FilterData back after an OK
''' result. Loading copies the stored values into the text boxes. Apply copies them back and returns
''' OK. Clear only empties the boxes, so the stored filter changes only when Apply is pressed.
''' </summary>
Public Class FilterCondition

    Public Structure FilterItems

        Public itemName As String
        Public shelfNo As String
        Public classCode As String
        Public janCode As String
        Public eosCode As String
    End Structure

    ''' <summary>
    ''' FilterItems is a structure, so the property getter hands out a copy, and callers must assign
    ''' FilterData as a whole to change it.
    ''' </summary>
    Private _filterData As FilterItems

    Public Property FilterData As FilterItems
        Get
            Return _filterData
        End Get
        Set(ByVal value As FilterItems)
            _filterData = value
        End Set
    End Property

    Private Sub FilterCondition_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtItemName.Text = _filterData.itemName
        txtShelfNo.Text = _filterData.shelfNo
        txtClassCode.Text = _filterData.classCode
        txtJanCode.Text = _filterData.janCode
        txtEosCode.Text = _filterData.eosCode
    End Sub

    Private Sub btnApplication_Click(sender As Object, e As EventArgs) Handles btnApplication.Click

        ' These lines write to the backing field directly, because setting members through the
        ' property would only change a copy.
        _filterData.itemName = txtItemName.Text
        _filterData.shelfNo = txtShelfNo.Text
        _filterData.classCode = txtClassCode.Text
        _filterData.janCode = txtJanCode.Text
        _filterData.eosCode = txtEosCode.Text

        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        txtItemName.Text = String.Empty
        txtShelfNo.Text = String.Empty
        txtClassCode.Text = String.Empty
        txtJanCode.Text = String.Empty
        txtEosCode.Text = String.Empty

    End Sub
End Class
