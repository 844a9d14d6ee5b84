''' <summary>
''' A dialog for picking one diary content entry from the names stored under the category code
''' passed to the constructor. A caller can preset DiaryContentKey before showing it. Loading fills
''' the drop-down with a leading "なし" entry plus the database rows, then selects the entry whose key
''' matches. Change stores the chosen key and returns OK, while Cancel closes and leaves the key as
''' it was.
''' </summary>
Public Class ChoiceDiary
    Private _diaryKbn As String
    Private _diaryContentKey As String

    Public Sub New(ByVal diaryKbn As String)
        InitializeComponent()
        _diaryKbn = diaryKbn
        ' The key starts empty, so unless the caller sets it first, the load matches the "なし"
        ' entry.
        _diaryContentKey = String.Empty
    End Sub

    Public Property DiaryContentKey As String
        Get
            Return _diaryContentKey
        End Get
        Set(ByVal value As String)
            _diaryContentKey = value
        End Set
    End Property

    Private Sub ChoiceDiary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadDiaryContentList()
    End Sub

    Private Sub LoadDiaryContentList()

        Dim diaryContentList As DropDownListDataList = New DropDownListDataList
        ' The category code is passed through DBUtil.Q before it is placed into the SQL text.
        Dim dt As DataTable = DBUtil.ExecuteQuery(String.Format("select name_code, name from m_kbn_name where kbn_code = {0}", DBUtil.Q(_diaryKbn)))
        Dim ddld As DropDownListData

        ' The empty key here lets "なし" mean no content, and it pairs with the empty initial key.
        ddld = New DropDownListData
        ddld.Key = String.Empty
        ddld.Value = "なし"
        diaryContentList.Add(ddld)

        For Each dr As DataRow In dt.Rows
            ddld = New DropDownListData
            ddld.Key = CStr(dr("name_code"))
            ddld.Value = CStr(dr("name"))
            diaryContentList.Add(ddld)
        Next

        ddlDiaryContent.DataSource = diaryContentList

        ' If no item matches, the control keeps its default selection, and if several match, the
        ' last one wins.
        For Each item As DropDownListData In ddlDiaryContent.Items
            If item.Key = _diaryContentKey Then
                ddlDiaryContent.SelectedItem = item
            End If
        Next
    End Sub

    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        Dim ddld As DropDownListData = CType(ddlDiaryContent.SelectedItem, DropDownListData)

        _diaryContentKey = ddld.Key
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
