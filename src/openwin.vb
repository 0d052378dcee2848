Imports System.Data.SqlServerCe
Public Class openwin

    ''' <summary>
    ''' The caller sets Key and MutiSelect before the form opens and reads YN and RowIndex1 after it
    ''' closes. Key chooses the query, and MutiSelect "Y" enables ticking several rows.
    ''' </summary>
    Private Sub openwin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the product list ticks several rows and closes with OK.
        BtnOK.Enabled = (MutiSelect.Text.Trim = "Y")
        RefreshGrid()
        Key2.Focus()
    End Sub

    ''' <summary>
    ''' A Key other than the two known ones leaves sql empty.
    ''' </summary>
    Sub RefreshGrid()
        Dim sql As String = ""
        ' The column order is what PDA101.btnOpWin_Click reads back: for clients 0 J62_01, 1 J62_02,
        ' 2 J62_24A, 5 J62_72; for products 0 the tick "V", 1 J63_01, 2 J63_02, 6 J63_08.
        If Key.Text.Trim = "PDA101_J62_01" Then
            ' Rate is the complement of the discount. For example, J62_72 15 shows 85. Lines
            ' counts the client's saved J66 rows.
            sql = "SELECT J62_01, J62_02, J62_24A, 100-J62_72 AS Rate, " & _
                  "(SELECT COUNT(*) FROM J66 WITH (NOLOCK) WHERE J66_01=J62_01) AS Lines, J62_72 " & _
                  "FROM J62 WITH (NOLOCK) " & _
                  "WHERE J62_01 LIKE @Key2 OR J62_02 LIKE @Key2 " & _
                  "ORDER BY J62_01 "
        ElseIf Key.Text.Trim = "PDA101_J63_08" Then
            ' V starts empty in every row, and Grid1_Click writes the tick into it.
            sql = "SELECT '' AS V, J63_01, J63_02, J63_12, J64_51, J64_01, J63_08 " & _
                  "FROM J63 WITH (NOLOCK) " & _
                  "LEFT JOIN J64 WITH (NOLOCK) ON J64_01=J63_01 " & _
                  "WHERE J63_08 LIKE @Key2 OR J63_01 LIKE @Key2 OR J63_02 LIKE @Key2 " & _
                  "ORDER BY J63_01 "
        End If
        Try
            Dim conn As New SqlCeConnection(ConnectStringCe)
            Dim ds As New DataSet
            conn.Open()
            Dim da As New SqlCeDataAdapter(sql, conn)
            ' Key2 is matched anywhere in each searched column, so "47" becomes "%47%". An empty
            ' Key2 gives "%%", which matches every row that has a value in those columns.
            da.SelectCommand.Parameters.Add("@Key2", SqlDbType.NVarChar).Value = "%" & Key2.Text.Trim & "%"
            da.Fill(ds, "openwin")
            conn.Close()
            Grid1.DataSource = ds.Tables("openwin")
        Catch ex As Exception
            ralmevoRF_log("openwin：" & ex.Message.Trim & "", 0)
        End Try
    End Sub

    Private Sub Key2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Key2.KeyDown
        If e.KeyCode = Keys.Enter Then
            RefreshGrid()
        End If
    End Sub

    Private Sub Grid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.Click
        Dim rowIdx As Integer = Grid1.CurrentRowIndex
        ' CurrentRowIndex is -1 when no row is current, and then the click does nothing.
        If rowIdx < 0 Then Exit Sub
        If MutiSelect.Text.Trim = "Y" Then
            ' A click ticks or unticks the product row.
            If Grid1(rowIdx, 0).ToString.Trim = "V" Then
                Grid1(rowIdx, 0) = ""
            Else
                Grid1(rowIdx, 0) = "V"
            End If
            Grid1.Invalidate()
        Else
            ' In single-choice mode the caller takes the chosen row from RowIndex1, and YN "Y"
            ' marks that a choice was made.
            RowIndex1.Text = rowIdx.ToString
            YN.Text = "Y"
            Me.Close()
        End If
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        YN.Text = "Y"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing without OK leaves YN as the caller set it.
    ''' </summary>
    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub

End Class
