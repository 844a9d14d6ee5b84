''' <summary>
''' Modal seller search. Set CustomerCd before showing to select that seller, and read it after
''' DialogResult.OK for the seller picked. Lists the kbn_code "001" rows of m_kbn_name.
''' </summary>
Public Class AO9001C
    Public Property CustomerCd As String

    Private Sub AO9001C_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dgvSellerList.DataSource = DBUtil.ExecuteQuery(String.Format("select name_code as 取引先コード, name as 取引先名 from m_kbn_name where kbn_code = {0} order by name_code", DBUtil.Q(Constants.KbnCodeCustomerMaster)))
        For Each row As DataGridViewRow In dgvSellerList.Rows
            If DBUtil.NullToStr(row.Cells(0).Value) = CustomerCd Then
                dgvSellerList.CurrentCell = row.Cells(0)
                Exit For
            End If
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, dgvSellerList.CellDoubleClick
        If dgvSellerList.CurrentRow Is Nothing Then
            Exit Sub
        End If
        CustomerCd = DBUtil.NullToStr(dgvSellerList.CurrentRow.Cells(0).Value)
        DialogResult = DialogResult.OK
    End Sub
End Class
