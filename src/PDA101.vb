' Runs a handheld order-entry screen that collects item lines per client in a local SQL Server
' Compact table J66 and later sends them to table J35 on a SQL Server. A client code is typed or
' picked first, then barcodes are scanned or picked. Each Enter key or pick flows through the
' LostFocus lookups, SaveData and BtnSave_Click, which inserts a new line or hands off to BtnUpd
' when the client/item pair already exists. Form fields carry state between handlers: isEnterA
' chooses insert versus update and where the price comes from, MAXCNT holds the next line
' sequence, and Status tells the picker dialog which field it serves. RefreshGrid reloads the grid
' after each change, and btnUpload_Click checks connectivity before UploadJ66 copies the local
' lines and, when enabled, deletes them.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Drawing.Imaging
Imports System.IO.Ports
Imports System.Threading
Public Class PDA101

    ''' <summary>
    ''' Key of the field the picker dialog serves, either "PDA101_J62_01" or "PDA101_J63_08". It is
    ''' set when either field gains focus and when a picker button is pressed, and it is passed to
    ''' the dialog as its Key.
    ''' </summary>
    Dim Status As String = ""
    ''' <summary>
    ''' Client code as it was when the field gained focus. J62_01_LostFocus compares against it so
    ''' the client lookups run only when the code actually changed.
    ''' </summary>
    Dim J62_01o As String = ""
    Dim J62_02o As String = ""
    ''' <summary>
    ''' Barcode as it was when the field gained focus. A barcode unchanged since then skips the name
    ''' lookup in J63_08_LostFocus.
    ''' </summary>
    Dim J63_08o As String = ""
    ''' <summary>
    ''' Read from J60 at load. The value "Y" makes UploadJ66 delete local J66 lines once they are
    ''' sent.
    ''' </summary>
    Dim J60_04 As String = ""
    ''' <summary>
    ''' Set to "Y" only by the Enter key in the barcode box. J63_08_LostFocus then moves focus to
    ''' the quantity box after a good lookup, and always resets it to "N".
    ''' </summary>
    Dim isEnter As String = ""
    ''' <summary>
    ''' "Y" after Enter in the barcode box or any picker use, and "N" after a grid row is clicked.
    ''' BtnSave_Click reads it to decide between insert and update and to take the price from J64
    ''' rather than the J64_51 box.
    ''' </summary>
    Dim isEnterA As String = ""
    Dim IP As String = ""
    Dim DBname As String = ""
    ''' <summary>
    ''' While False, BtnSave_Click skips its grid reload. This lets a multi-item pick save many
    ''' lines and reload only once at the end.
    ''' </summary>
    Dim IsRefreshGris As Boolean
    Dim IsCHK As Boolean
    ''' <summary>
    ''' Next J66_50 sequence for the current client, set by RefreshGrid and written by each insert.
    ''' The grid sorts on it descending, so the newest lines appear first.
    ''' </summary>
    Dim MAXCNT As Integer

    ''' <summary>
    ''' Closes the form at once when the J63 table has not been downloaded. Otherwise it prepares
    ''' the J66 table and an empty, styled grid, then caches the server address, database name and
    ''' upload-delete flag from J60.
    ''' </summary>
    Private Sub PDA101_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '確認資料表是否已經下載
        Dim Ccon As New SqlCeConnection(ConnectStringCe)
        Ccon.Open()
        Dim Ccmd As SqlCeCommand = New SqlCeCommand("", Ccon)
        If ChkTableMissing("J63", Ccmd) = True Then
            MsgBox("No data, please click download!!")
            Ccon.Close()
            Me.Close()
            Exit Sub
        End If
        Ccon.Close()

        ' Both flags must be True before the first save. A picker session sets IsRefreshGris to
        ' False only for its own duration.
        IsRefreshGris = True
        IsCHK = True
        CreateJ66()
        CreateGrid()
        ' True binds an empty result so the grid shows its columns before any client is chosen.
        RefreshGrid(True)
        IP = String_ReturnCe("select J60_01 from J60 where 1=1 ")
        DBname = String_ReturnCe("select J60_02 from J60 where 1=1 ")
        J60_04 = String_ReturnCe("select J60_04 from J60 where 1=1 ")

        J62_01.Focus()
        J66_52.Text = "0"
    End Sub
    ''' <summary>
    ''' Creates the local J66 table on first use. The unique index on (J66_01, J66_02) allows each
    ''' item only once per client, so a second insert of the same pair would fail. For this reason
    ''' the save path checks for an existing row and routes those cases to BtnUpd.
    ''' </summary>
    Sub CreateJ66()
        '檢查資料表是否存在
        Dim Ccon As New SqlCeConnection(ConnectStringCe)
        Ccon.Open()
        Dim Ccmd As SqlCeCommand = New SqlCeCommand("", Ccon)
        If ChkTableMissing("J66", Ccmd) = True Then
            Ccmd.CommandText = "create table J66 (  " & _
                                                    "J66_01  nvarchar(8)   , " & _
                                                    "J66_02  nvarchar(20)  , " & _
                                                    "J66_09  nvarchar(30)  , " & _
                                                    "J66_50  int , " & _
                                                    "J66_51  decimal(11,3) , " & _
                                                    "J66_52  decimal(9,0)  , " & _
                                                    "J66_96  nvarchar(8)   , " & _
                                                    "J66_97  datetime      , " & _
                                                    "J66_98  nvarchar(8)   , " & _
                                                    "J66_99  datetime       ) "
            Ccmd.ExecuteNonQuery()
            Ccmd.CommandText = "CREATE UNIQUE INDEX J66_K ON J66 (J66_01,J66_02)  "
            Ccmd.ExecuteNonQuery()
        End If
        Ccon.Close()
    End Sub

    ''' <summary>
    ''' Builds one table style whose column order fixes the cell indexes used in Grid1_Click: 0
    ''' item, 1 name, 2 qty, 3 pc, 4 price, 5 barcode, 6 memo. Widths are fractions of a 240-unit
    ''' layout scaled to the real screen width, so on a 480-pixel screen "Item" gets 160. The widths
    ''' add up to 470/240 of the screen, so the grid scrolls sideways.
    ''' </summary>
    Sub CreateGrid()
        Dim TextBoxColumn1 As New DataGridTextBoxColumn
        Dim TextBoxColumn2 As New DataGridTextBoxColumn
        Dim TextBoxColumn3 As New DataGridTextBoxColumn
        Dim TextBoxColumn4 As New DataGridTextBoxColumn
        Dim TextBoxColumn5 As New DataGridTextBoxColumn
        Dim TextBoxColumn6 As New DataGridTextBoxColumn
        Dim TextBoxColumn7 As New DataGridTextBoxColumn

        With TextBoxColumn2
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Item"
            .MappingName = "J66_02"
            .Width = 80 / 240 * System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End With
        With TextBoxColumn1
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Product Name"
            .MappingName = "J63_02"
            .Width = 200 / 240 * System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End With
        With TextBoxColumn3
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Qty"
            .MappingName = "J66_52"
            .Width = 20 / 240 * System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End With
        With TextBoxColumn4
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Pc"
            .MappingName = "J63_12"
            .Width = 20 / 240 * System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End With
        With TextBoxColumn5
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Price"
            .MappingName = "J66_51"
            .Width = 55 / 240 * System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End With
        With TextBoxColumn6
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Barcode"
            .MappingName = "J63_08"
            ' Zero width keeps the barcode in the bound data for Grid1_Click while hiding it from
            ' view.
            .Width = 0
        End With
        With TextBoxColumn7
            .Format = ""
            .FormatInfo = Nothing
            .HeaderText = "Memo"
            .MappingName = "J66_09"
            .Width = 95 / 240 * System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End With

        Dim TableStyle As New DataGridTableStyle
        TableStyle.GridColumnStyles.Add(TextBoxColumn2)
        TableStyle.GridColumnStyles.Add(TextBoxColumn1)
        TableStyle.GridColumnStyles.Add(TextBoxColumn3)
        TableStyle.GridColumnStyles.Add(TextBoxColumn4)
        TableStyle.GridColumnStyles.Add(TextBoxColumn5)
        TableStyle.GridColumnStyles.Add(TextBoxColumn6)
        TableStyle.GridColumnStyles.Add(TextBoxColumn7)
        ' Must match the table name passed to Fill in RefreshGrid, or the grid falls back to its
        ' default columns.
        TableStyle.MappingName = "J66B"
        Grid1.TableStyles.Add(TableStyle)
    End Sub
    ''' <summary>
    ''' Reloads the grid for the current client, joined to J63 for product name, barcode and pc.
    ''' With Load True, the extra "1=2" returns no rows but still gives the grid its columns. Any
    ''' exception is only logged, which leaves the grid and MAXCNT as they were.
    ''' </summary>
    Private Sub RefreshGrid(ByVal Load As Boolean)
        Try
            Dim conn As New SqlCeConnection(ConnectStringCe)
            Dim da As SqlCeDataAdapter
            Dim ds As New DataSet
            If Not ds.Tables("J66B") Is Nothing Then ds.Tables("J66B").Clear()
            Dim sql As String = ""

            sql = "SELECT J66_01, J66_02, J66_09, J66_50, J66_51, J66_52, J63_02, J63_08, J63_12  " & _
                  "FROM J66 WITH (NOLOCK)  " & _
                  "LEFT JOIN J63 WITH (NOLOCK) ON J66_02=J63_01  " & _
                  "WHERE 1=1 "
            If Load = True Then
                sql += " AND 1=2 "
            Else
                sql += " and J66_01 = @J66_01 "
            End If
            sql += " ORDER BY J66_50 desc "
            conn.Open()
            da = New SqlCeDataAdapter(sql, conn)
            If Load = False Then
                da.SelectCommand.Parameters.Add("@J66_01", SqlDbType.NVarChar).Value = J62_01.Text.Trim
            End If
            da.Fill(ds, "J66B")
            Grid1.DataSource = ds.Tables("J66B")
            conn.Close()
            ' Starts numbering at 1 for a client with no lines. For existing lines it becomes
            ' MAX(J66_50)+1; for example, lines numbered 1, 2 and 3 give 4.
            MAXCNT = 1
            If ds.Tables("J66B").Rows.Count <> 0 Then
                '存在客戶資料時鎖定客戶編號
                J62_01.ReadOnly = True
                btnOpWin.Visible = False
                J62_01.Enabled = False
                MAXCNT = CType(ScalarCe("SELECT MAX(J66_50) FROM  J66 WITH (NOLOCK) WHERE 1=1 and J66_01 = @p0 ", J62_01.Text.Trim), Integer) + 1

                ' ROWs holds the row index last clicked in the grid, so that row is reselected
                ' after a reload.
                If ROWs.Text.Trim <> "" Then
                    Grid1.Select(CType(ROWs.Text.Trim, Integer))
                    Grid1.CurrentRowIndex = CType(ROWs.Text.Trim, Integer)
                End If

            End If

        Catch ex As Exception
            ralmevoRF_log("PDA101：" & ex.Message.Trim & "", 0)
        End Try
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        '底色
        DrawLabelOnPictureBox(Me.PictureBox1, e.Graphics)
    End Sub
    ''' <summary>
    ''' Treats a blank quantity as "0". Text that cannot convert to Decimal, such as "abc", keeps
    ''' focus in the box after the message, while "3" or "2.5" pass.
    ''' </summary>
    Private Sub J66_52_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles J66_52.LostFocus
        If J66_52.Text.Trim = "" Then J66_52.Text = "0"
        '檢查輸入是否為數字
        Try
            Dim CheckNum As Decimal = CType(J66_52.Text.Trim, Decimal)
        Catch ex As Exception
            MsgBox("Please enter number!!")
            J66_52.Focus()
        End Try
        ResetInputMethod()
    End Sub
    ''' <summary>
    ''' Resets only the item-level inputs, so the client stays in place for the next scan.
    ''' </summary>
    Sub ClearITEM()
        J63_08.Text = ""
        J66_52.Text = "0"
        J66_09.Text = ""
        J63_01.Text = ""
        J63_02.Text = ""
    End Sub
    ''' <summary>
    ''' Validates client and barcode, then resolves the price. If the text cannot convert to
    ''' Decimal, "abc" for example, the price becomes "0". When isEnterA is not "Y" (a grid row was
    ''' clicked), Exist is forced to "yes", so the call always goes to BtnUpd. A new J66 row is
    ''' inserted only after Enter or a pick, and only when the pair is not yet stored.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        If J62_01.Text.Trim = "" Then
            MsgBox("Client Code can not be blank!!")
            J62_01.Focus()
            Exit Sub
        End If
        If J63_08.Text.Trim = "" Then
            MsgBox("Barcode can not be blank!!")
            J63_08.Focus()
            Exit Sub
        End If

        Dim J66_01 As String = ""
        Dim J66_02 As String = ""
        J66_01 = J62_01.Text.Trim
        ' J63_01 holds the item code found from the barcode by SaveData or a pick. It stays empty
        ' when the barcode matched no product.
        J66_02 = J63_01.Text.Trim
        If J66_02.Trim = "" Then
            MsgBox("Check this name!!")
            Exit Sub
        End If
        '客戶單價分級
        Dim J66_51 As String = J64_51.Text.Trim
        If isEnterA = "Y" Then
            ' After a scan or pick, the price is read from J64 for the item code. After a grid
            ' click, the price already shown in J64_51 is kept.
            J66_51 = ScalarCe("select J64_51 from J64 where J64_01=@p0", J66_02.Trim)
        End If
        Try
            J66_51 = CType(J66_51, Decimal).ToString
        Catch ex As Exception
            J66_51 = "0"
        End Try


        If J66_01.Trim <> "" And J66_02.Trim <> "" And J66_51.Trim <> "" Then
            Try
                Dim Exist As String = ""
                If isEnterA = "Y" Then
                    Exist = ScalarCe("select J66_01 from J66 where J66_01=@p0 and J66_02=@p1", J66_01.Trim, J66_02.Trim)
                Else
                    Exist = "yes"
                End If

                If Exist.Trim <> "" Then
                    BtnUpd()
                    Exit Sub
                End If

                Dim Ccon As New SqlCeConnection(ConnectStringCe)
                Ccon.Open()
                Dim Ccmd As SqlCeCommand = New SqlCeCommand("", Ccon)
                Ccmd.CommandText = "insert J66(J66_01,J66_02,J66_09,J66_50,J66_51,J66_52,J66_96,J66_97) " & _
                                   "select @J66_01,@J66_02,@J66_09,@J66_50,@J66_51,@J66_52,@J66_96,getdate() "
                Ccmd.Parameters.Clear()
                Ccmd.Parameters.Add("@J66_01", SqlDbType.NVarChar).Value = J66_01.Trim
                Ccmd.Parameters.Add("@J66_02", SqlDbType.NVarChar).Value = J66_02.Trim
                Ccmd.Parameters.Add("@J66_09", SqlDbType.NVarChar).Value = J66_09.Text.Trim
                ' All lines saved before the next grid reload take the same MAXCNT, because only
                ' RefreshGrid advances it.
                Ccmd.Parameters.Add("@J66_50", SqlDbType.Int).Value = MAXCNT
                Ccmd.Parameters.Add("@J66_51", SqlDbType.NVarChar).Value = J66_51.Trim
                Ccmd.Parameters.Add("@J66_52", SqlDbType.NVarChar).Value = J66_52.Text.Trim
                ' Records the user ID shown on Form1 as the creator, and the database server's
                ' time via getdate().
                Ccmd.Parameters.Add("@J66_96", SqlDbType.NVarChar).Value = Form1.UserID.Text
                Ccmd.ExecuteNonQuery()

                If IsRefreshGris Then
                    RefreshGrid(False)
                End If

                ClearITEM()
                J63_08.Focus()

            Catch ex As Exception
                MsgBox("Archive failed")
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Overwrites only quantity and memo of an existing client/item line; price and sequence stay
    ''' as they were inserted. It refuses when no such row exists, and any error from ExecuteCe ends
    ''' in the failure message.
    ''' </summary>
    Sub BtnUpd()

        If J62_01.Text.Trim = "" Then
            MsgBox("Client Code can not be blank!!")
            J62_01.Focus()
            Exit Sub
        End If

        If J63_08.Text.Trim = "" Then
            MsgBox("Barcode can not be blank!!")
            J63_08.Focus()
            Exit Sub
        End If

        Dim Exist As String = ""
        ' The pair is keyed on J63_01, the item code, not on the barcode typed in J63_08.
        Exist = ScalarCe("select J66_01 from J66 where J66_01=@p0 and J66_02=@p1", J62_01.Text.Trim, J63_01.Text.Trim)
        If Exist.Trim = "" Then
            MsgBox("Check this name，Please add data by saving。")
            Exit Sub
        End If
        Try
            ExecuteCe("UPDATE J66 SET J66_52=@p0,J66_09=@p1 WHERE J66_01=@p2 AND J66_02=@p3", J66_52.Text.Trim, J66_09.Text.Trim, J62_01.Text.Trim, J63_01.Text.Trim)

            RefreshGrid(False)
            ClearITEM()
            J63_08.Focus()

        Catch ex As Exception
            MsgBox("fail to update")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected client/item line after the confirmation dialog returns "Y" in its YN
    ''' box. The grid reloads and the item inputs clear even when the user declines.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If J62_01.Text.Trim = "" Then
            MsgBox("Client Code can not be blank!!")
            J62_01.Focus()
            Exit Sub
        End If

        If J63_08.Text.Trim = "" Then
            MsgBox("Barcode can not be blank!!")
            J63_08.Focus()
            Exit Sub
        End If

        Dim Exist As String = ""
        Exist = ScalarCe("select J66_01 from J66 where J66_01=@p0 and J66_02=@p1", J62_01.Text.Trim, J63_01.Text.Trim)
        If Exist.Trim = "" Then
            MsgBox("No data found, can not delete the data。")
            Exit Sub
        End If

        Try

            ' The dialog shows the product name and quantity so the user can confirm which line
            ' goes.
            Dim Msg6 As New request
            Msg6.Msg.Text = "Make sure you want to delete the data? "
            Msg6.Msg3.Text = J63_02.Text.Trim & " / amount：" & J66_52.Text.Trim
            Msg6.ShowDialog()
            If Msg6.YN.Text.Trim = "Y" Then
                ExecuteCe("delete J66 where J66_01=@p0 and J66_02=@p1", J62_01.Text.Trim, J63_01.Text.Trim)
            End If
            Msg6.Dispose()

            RefreshGrid(False)

            ClearITEM()
            J63_08.Focus()

        Catch ex As Exception
            MsgBox("fail to delete")
        End Try
    End Sub
    ''' <summary>
    ''' Serves both picker buttons, told apart by the sender's control name. The client picker fills
    ''' client code, name, price category and the J62_72 label from the chosen row. The item picker
    ''' allows multiple selection and saves every row marked "V" through BtnSave_Click, as if each
    ''' had been scanned.
    ''' </summary>
    Private Sub btnOpWin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpWin.Click, btnOpWin2.Click
        ' Picked items are treated like scanned ones, so BtnSave_Click checks for an existing row
        ' and takes the price from J64.
        isEnterA = "Y"
        If CType(sender, PictureBox).Name = "btnOpWin" Then
            If Status <> "PDA101_J62_01" Then
                Status = "PDA101_J62_01"
                J62_01.Focus()
            End If
        ElseIf CType(sender, PictureBox).Name = "btnOpWin2" Then
            If Status <> "PDA101_J63_08" Then
                Status = "PDA101_J63_08"
                J63_08.Focus()
            End If

            If J62_01.Text.Trim = "" Then
                MsgBox("Please enter client!!")
                J62_01.Focus()
                Exit Sub
            End If
            ' Item picking needs the client's price category, which J62_01_LostFocus or the client
            ' picker fills in.
            If J62_24A.Text.Trim = "" Then
                MsgBox("Check this client or check this client's unit price category")
                J62_01.Focus()
                Exit Sub
            End If
        End If
        Dim openwin1 As New openwin

        openwin1.Key.Text = Status

        If Status = "PDA101_J62_01" Then
            If J62_01.Text.Trim <> "" Then
                openwin1.Key2.Text = J62_01.Text.Trim
            End If
        End If

        If Status = "PDA101_J63_08" Then
            If J63_08.Text.Trim <> "" Then
                openwin1.Key2.Text = J63_08.Text.Trim
            End If
            openwin1.MutiSelect.Text = "Y"
        End If
        openwin1.ShowDialog()
        Dim ii As Integer = 0
        If openwin1.YN.Text.Trim = "Y" Then
            Me.Refresh()
            ' The form stays disabled while picked rows are saved, so no other input interleaves
            ' with the batch.
            Me.Enabled = False
            If Status = "PDA101_J63_08" Then
                ' Grid reloads are deferred while each picked item is saved; the single
                ' RefreshGrid below covers the whole batch.
                IsRefreshGris = False
                For ii = 0 To CType(openwin1.Grid1.DataSource, DataTable).Rows.Count - 1
                    ' Column 0 carries the "V" selection mark, and columns 1, 2 and 6 of the
                    ' picker grid supply item code, name and barcode.
                    If openwin1.Grid1(ii, 0).ToString.Trim = "V" Then
                        J63_01.Text = openwin1.Grid1(ii, 1).ToString.Trim
                        J63_02.Text = openwin1.Grid1(ii, 2).ToString.Trim
                        J63_08.Text = openwin1.Grid1(ii, 6).ToString.Trim
                        BtnSave_Click(sender, e)
                    End If
                Next
                IsRefreshGris = True
                J63_01.Focus()
            ElseIf Status = "PDA101_J62_01" Then
                Dim RowIndex1 As Integer = 0
                If openwin1.RowIndex1.Text.Trim <> "" Then
                    ' The picker returns the chosen row index as text, which converts implicitly
                    ' to Integer here.
                    RowIndex1 = openwin1.RowIndex1.Text
                    Select Case Status
                        Case "PDA101_J62_01"
                            J62_01.Text = openwin1.Grid1(RowIndex1, 0).ToString.Trim
                            J62_02.Text = openwin1.Grid1(RowIndex1, 1).ToString.Trim
                            J62_24A.Text = openwin1.Grid1(RowIndex1, 2).ToString.Trim
                            ' The picker's column 5 is J62_72. As in J62_01_LostFocus, the label shows
                            ' 100 minus it, for example 15 gives "85%".
                            J62_72.Text = (100 - CType(openwin1.Grid1(RowIndex1, 5).ToString, Double)).ToString.Trim & "%"
                            J62_72.Visible = True
                            btnOpWin.Visible = False
                            J62_01.Focus()
                    End Select
                End If
            End If
            RefreshGrid(False)
            Me.Enabled = True
        End If
        openwin1.Dispose()

    End Sub

    ''' <summary>
    ''' Records the client code on entry so that leaving the field re-runs the lookups only after a
    ''' change.
    ''' </summary>
    Private Sub J62_01_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles J62_01.GotFocus
        Status = "PDA101_J62_01"
        J62_01o = J62_01.Text.Trim
        Write(sender)
    End Sub
    ''' <summary>
    ''' Records the barcode on entry so that leaving the field re-runs the product lookup only after
    ''' a change.
    ''' </summary>
    Private Sub J63_08_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles J63_08.GotFocus
        Status = "PDA101_J63_08"
        J63_08o = J63_08.Text.Trim
        Write(sender)
    End Sub
    Private Sub J66_09_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles J66_09.GotFocus
        Write(sender)
    End Sub
    Private Sub Write(ByVal sender As Object)
    End Sub

    ''' <summary>
    ''' A blank code clears the client labels and shows the picker again. A changed code reloads
    ''' price category, name and the J62_72 label from J62. The grid is reloaded on every non-blank
    ''' exit, even when the code did not change.
    ''' </summary>
    Private Sub J62_01_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles J62_01.LostFocus
        If J62_01.Text.Trim = "" Then
            J62_24A.Text = ""
            J62_02.Text = ""
            J62_72.Visible = False
            btnOpWin.Visible = True
        Else
            If J62_01o <> J62_01.Text.Trim Then
                J62_24A.Text = ScalarCe("select J62_24A from J62 where J62_01=@p0", J62_01.Text.Trim)
                J62_02.Text = ScalarCe("select J62_02 from J62 where J62_01=@p0", J62_01.Text.Trim)
                ' Cleared first so a client without a J62_72 value does not keep the previous
                ' client's percentage.
                J62_72.Text = ""
                Dim J62_72A As String = ScalarCe("select J62_72 from J62 where J62_01=@p0", J62_01.Text.Trim)
                If J62_72A.Trim <> "" Then
                    J62_72.Text = (100 - CType(J62_72A, Double)).ToString.Trim & "%"
                    J62_72.Visible = True
                    btnOpWin.Visible = False
                End If
            End If
            RefreshGrid(False)
            ResetInputMethod()

        End If
    End Sub
    ''' <summary>
    ''' Resolves the product name from the barcode and rejects the entry if no client is set or the
    ''' barcode is unknown. Both rejections clear the box and return focus to it. After an Enter-key
    ''' scan, a good lookup also advances to the quantity box.
    ''' </summary>
    Private Sub J63_08_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles J63_08.LostFocus
        If J63_08.Text.Trim = "" Then
            J63_02.Text = ""
            J63_01.Text = ""
        Else
            If J63_08o <> J63_08.Text.Trim Then
                If J62_01.Text.Trim = "" Then
                    MsgBox("Client Code can not be blank!!")
                    J63_08.Text = ""
                    J63_08.Focus()
                    isEnter = "N"
                    Exit Sub
                End If
                J63_02.Text = ""
                J63_02.Text = ScalarCe("select J63_02 from J63 where J63_08=@p0", J63_08.Text.Trim)
                If J63_02.Text.Trim = "" Then
                    MsgBox("Check the barcode of the product number!!")
                    J63_08.Text = ""
                    J63_08.Focus()
                    isEnter = "N"
                    Exit Sub
                End If
                If isEnter = "Y" Then
                    ' Updating the recorded barcode means the LostFocus caused by the focus move
                    ' below finds no change and does not look the product up again.
                    J63_08o = J63_08.Text.Trim
                    J66_52.Focus()
                End If
            End If
            isEnter = "N"
            ResetInputMethod()
        End If
    End Sub

    Private Sub J66_09_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles J66_09.LostFocus
        ResetInputMethod()
    End Sub
    ''' <summary>
    ''' Switches the on-screen keyboard to the input method whose name appears in the code, if it is
    ''' not already current. Each text field calls it when losing focus. Nothing changes if no
    ''' method by that name is installed.
    ''' </summary>
    Sub ResetInputMethod()
        If InputPanel1.CurrentInputMethod.Name <> "注音" Then
            InputPanel1.Enabled = False
            For Each inputm As Microsoft.WindowsCE.Forms.InputMethod In InputPanel1.InputMethods
                If inputm.Name = "注音" Then
                    InputPanel1.CurrentInputMethod = inputm
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Enter runs the client lookup right away instead of waiting for focus to leave, then moves to
    ''' the barcode box.
    ''' </summary>
    Private Sub J62_01_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles J62_01.KeyDown
        If e.KeyCode = Keys.Enter Then
            J62_01_LostFocus(sender, e)
            J63_08.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter marks the scan for J63_08_LostFocus and for the save path. The focus move below then
    ''' triggers that LostFocus, where the lookup runs.
    ''' </summary>
    Private Sub J63_08_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles J63_08.KeyDown
        If e.KeyCode = Keys.Enter Then
            isEnter = "Y"
            isEnterA = "Y"
            J66_52.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Enter in the quantity box saves the current line.
    ''' </summary>
    Private Sub J66_52_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles J66_52.KeyDown
        If e.KeyCode = Keys.Enter Then
            SaveData(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Enter in the memo box saves the current line, as in the quantity box.
    ''' </summary>
    Private Sub J66_09_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles J66_09.KeyDown
        If e.KeyCode = Keys.Enter Then
            SaveData(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Re-derives the item code from the barcode just before saving, so an unknown barcode leaves
    ''' J63_01 empty and BtnSave_Click stops. An empty client name means the client lookup found
    ''' nothing. When the pair already exists after a scan, the message only informs; BtnSave_Click
    ''' then routes the save to BtnUpd.
    ''' </summary>
    Sub SaveData(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        J63_01.Text = ScalarCe("select J63_01 from J63 where J63_08=@p0", J63_08.Text.Trim)
        If J62_02.Text.Trim = "" Then
            MsgBox("查無此客戶!!")
            J62_01.Focus()
            Exit Sub
        End If
        If isEnterA = "Y" Then
            Dim Exist As String = ""
            Exist = ScalarCe("select J66_01 from J66 where J66_01=@p0 and J66_02=@p1", J62_01.Text.Trim, J63_01.Text.Trim)
            If Exist <> "" Then
                MsgBox("已有此條碼，將以修改方式異動!!")
            End If
        End If
        BtnSave_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Forces the client code to upper case. The caret is moved to the end because replacing Text
    ''' would otherwise leave it away from where the user is typing.
    ''' </summary>
    Private Sub J62_01_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles J62_01.TextChanged
        J62_01.Text = J62_01.Text.ToUpper
        J62_01.SelectionStart = J62_01.Text.Length
        J62_01.ScrollToCaret()
        If J62_01.Text.Trim = "" Then
            J62_24A.Text = ""
            J62_02.Text = ""
            J62_72.Visible = False
            btnOpWin.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the clicked line back into the inputs for editing, reading cells by their position in
    ''' the table style from CreateGrid. For example, index 5 is the zero-width barcode column and
    ''' index 4 is the price. Setting isEnterA to "N" makes the next save an update that keeps the
    ''' shown price. The row index is stored in ROWs so RefreshGrid can reselect it.
    ''' </summary>
    Private Sub Grid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.Click
        Try
            J66_09.Focus()
            ' The grid is disabled while the inputs are filled and re-enabled on both the success
            ' and the exception path.
            Grid1.Enabled = False
            Dim rowIdx As Integer = Grid1.CurrentRowIndex

            Grid1.Select(rowIdx)
            isEnterA = "N"
            J63_01.Text = Grid1(rowIdx, 0).ToString.Trim
            J63_02.Text = Grid1(rowIdx, 1).ToString.Trim
            J63_08.Text = Grid1(rowIdx, 5).ToString.Trim
            J66_52.Text = Grid1(rowIdx, 2).ToString.Trim
            J66_09.Text = Grid1(rowIdx, 6).ToString.Trim
            J64_51.Text = Grid1(rowIdx, 4).ToString.Trim
            J66_52.Focus()
            Grid1.Enabled = True
            ROWs.Text = rowIdx.ToString
        Catch ex As Exception
            Grid1.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Opens the print dialog with the current client code and name and a count of 1.
    ''' </summary>
    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        Dim bluetooth1 As New bluetooth
        bluetooth1.J66_01.Text = J62_01.Text.Trim
        bluetooth1.J66_01c.Text = J62_02.Text.Trim
        bluetooth1.txtCount.Text = "1"
        bluetooth1.ShowDialog()
        bluetooth1.Dispose()
    End Sub

    ''' <summary>
    ''' Selecting the whole quantity lets a new number replace the old one, such as the default "0".
    ''' </summary>
    Private Sub J66_52_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles J66_52.GotFocus
        J66_52.SelectAll()
    End Sub

    ''' <summary>
    ''' Uploads only when J66 has rows. It first tries the database server directly with a 3-second
    ''' timeout. If that fails, it runs the external switch program with "/FM -OFF", waits 10
    ''' seconds, and probes a web address up to 4 times. In the worst case this is about 10 + 4 × (2
    ''' + 10 + 2) = 66 seconds before the upload attempt. The program is then run again with "/FM
    ''' -ON". The form closes at the end in every case that passes the row check.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click

        Try
            ' Any failure in the count query is treated the same as having no rows.
            Dim ROWSCNT As Integer = String_ReturnCe("select count(*) from J66 where 1=1 ")
            If ROWSCNT <= 0 Then
                MsgBox("No data!!")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("No data，please add!!")
            Exit Sub
        End Try


        Me.Enabled = False
        Message.Visible = True

        ' Re-read so that changes to J60 since the form loaded are used for this upload.
        IP = String_ReturnCe("select J60_01 from J60 where 1=1 ")
        DBname = String_ReturnCe("select J60_02 from J60 where 1=1 ")

        Dim Connected As Boolean = True

        Dim ServerConn As New SqlConnection("Data Source=" & IP & ";Initial Catalog=" & DBname & ";Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD;Connection Timeout=3")

        Try

            Message.Text = "Check network connection.."
            ServerConn.Open()

            ServerConn.Close()
        Catch connEx As Exception
            Connected = False
        End Try

        If Connected Then

            Message.Text = "Data upload.."
            UploadJ66()
        Else

            Dim intCount As Integer = 0

            Dim CmdSwitch As New System.Diagnostics.Process
            Dim StartInfoAgent As New System.Diagnostics.ProcessStartInfo
            StartInfoAgent.Arguments = "/FM -OFF"
            StartInfoAgent.FileName = "\Program Files\ccmartRF\CmdSwitch.exe"

            CmdSwitch.StartInfo = StartInfoAgent
            CmdSwitch.Start()

            Message.Text = "Start the 3G network.."

            ' Gives the network time to come up before the first probe.
            System.Threading.Thread.Sleep(10000)

            Dim retryCount As Integer = 0
            Do While retryCount < 4

                Try

                    retryCount += 1
                    Message.Text = "Create a connection.."
                    Dim req As WebRequest = WebRequest.Create("Http://google.com")
                    System.Threading.Thread.Sleep(2000)
                    Message.Text = "Connection.."
                    Dim myReq As HttpWebRequest = DirectCast(req, HttpWebRequest)
                    Me.Enabled = True
                    myReq.Timeout = 10000
                    myReq.Method = "GET"
                    ' A response within the 10-second timeout counts as connected and ends the
                    ' loop. Any exception counts as one failed attempt.
                    Dim myResp As WebResponse = myReq.GetResponse()
                    Connected = True
                    myResp.Close()

                    Exit Do

                Catch err As Exception

                    Message.Text = "Wrong connection.."
                    System.Threading.Thread.Sleep(2000)
                End Try
            Loop
            Me.Enabled = False
            If Connected Then

                Message.Text = "Data upload.."
                UploadJ66()

                Message.Text = "The upload was successful.."

            Else

                Message.Text = "upload failed.."

            End If
            Me.Enabled = False
            Message.Text = "Turn off the 3G connection.."

            Dim CmdSwitch2 As New System.Diagnostics.Process
            Dim StartInfoAgent2 As New System.Diagnostics.ProcessStartInfo
            StartInfoAgent2.Arguments = "/FM -ON"
            StartInfoAgent2.FileName = "\Program Files\ccmartRF\CmdSwitch.exe"

            CmdSwitch2.StartInfo = StartInfoAgent2
            CmdSwitch2.Start()

            ' Waits after the second switch call before the form closes.
            System.Threading.Thread.Sleep(5000)
        End If


        Message.Visible = False
        Me.Enabled = True

        Me.Close()

    End Sub


    Sub UploadJ66()
        ralmevoRF_log("Order data upload begins", 0)
        Dim Conditions As New System.Collections.Generic.List(Of String())
        Dim ServerConn As New SqlClient.SqlConnection("Data Source=" & IP & ";Initial Catalog=" & DBname & ";Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")
        Dim cconn As New SqlCeConnection(ConnectStringCe)
        Try
            ' The date key has the form yyyy/MM/dd, so sequence numbering restarts for each client
            ' on each day.
            Dim J35_02 As String = Now.ToString("yyyy/MM/dd")

            Dim dss As New DataSet
            Dim das As SqlCeDataAdapter
            Dim sql As String = ""

            If Not (dss.Tables("Header") Is Nothing) Then dss.Tables("Header").Clear()
            sql = ""
            sql = "SELECT J66_01 " & _
                  "FROM J66 WITH (NOLOCK)  " & _
                  "WHERE 1=1 " & _
                  "GROUP BY J66_01 " & _
                  "ORDER BY J66_01 "

            cconn.Open()
            das = New SqlCeDataAdapter(sql, cconn)
            das.Fill(dss, "Header")
            If dss.Tables("Header").Rows.Count = 0 Then
                MsgBox("No data，please add!!")
                Me.Enabled = True
                Exit Sub
            End If
            ' The server connection is opened once and reused for every client and line.
            ServerConn.Open()
            For Each clientRow As DataRow In dss.Tables("Header").Rows
                Dim TWJ66_01 As String = ""
                TWJ66_01 = clientRow("J66_01").ToString.Trim
                If TWJ66_01.Trim <> "" Then
                    If Not (dss.Tables("J66") Is Nothing) Then dss.Tables("J66").Clear()
                    sql = "SELECT J66_01,J66_02,J66_09,J66_52 " & _
                          "FROM J66 WITH (NOLOCK)  " & _
                          "WHERE J66_01=@J66_01  " & _
                          "ORDER BY J66_01 "

                    Dim das1 As New SqlCeDataAdapter(sql, cconn)
                    das1.SelectCommand.Parameters.Add("@J66_01", SqlDbType.NVarChar).Value = TWJ66_01.Trim
                    das1.Fill(dss, "J66")

                    ProgressBar1.Visible = True
                    ProgressBar1.Maximum = 100
                    ProgressBar1.Value = 0
                    ' The progress bar is reset for each client and advances once per line
                    ' inserted.
                    ProgressBar1.Maximum = dss.Tables("J66").Rows.Count

                    Dim seqNo As String = "1"
                    ' ISNULL(...,0)+1 yields 1 when the client has no J35 lines for the date.
                    Dim CmdSCH As New SqlClient.SqlCommand("SELECT ISNULL(Max(J35_50),0)+1 FROM J35 WITH (NOLOCK) WHERE J35_01=@J35_01 AND J35_02=@J35_02", ServerConn)
                    CmdSCH.Parameters.Add("@J35_01", SqlDbType.NVarChar).Value = TWJ66_01
                    CmdSCH.Parameters.Add("@J35_02", SqlDbType.NVarChar).Value = J35_02
                    Dim dr As SqlClient.SqlDataReader = CmdSCH.ExecuteReader()
                    If dr.Read = True Then
                        seqNo = dr(0).ToString
                    End If
                    dr.Close()

                    Dim cmd As New SqlClient.SqlCommand("", ServerConn)
                    cmd.CommandText = "INSERT J35 (J35_01,J35_02,J35_03,J35_06,J35_09,J35_50,J35_52,J35_96,J35_97) " & _
                                      "values (@J35_01,@J35_02,@J35_03,@J35_06,@J35_09,@J35_50,@J35_52,@J35_96,CONVERT(VARCHAR,GETDATE(),120)) "
                    For Each lineRow As DataRow In dss.Tables("J66").Rows
                        cmd.Parameters.Clear()
                        cmd.Parameters.Add("@J35_01", SqlDbType.NVarChar).Value = lineRow("J66_01").ToString.Trim
                        cmd.Parameters.Add("@J35_02", SqlDbType.NVarChar).Value = J35_02
                        cmd.Parameters.Add("@J35_03", SqlDbType.NVarChar).Value = lineRow("J66_02").ToString.Trim
                        ' Both J35_06 and J35_96 take the user ID box text.
                        cmd.Parameters.Add("@J35_06", SqlDbType.NVarChar).Value = UserID.Text.Trim
                        cmd.Parameters.Add("@J35_09", SqlDbType.NVarChar).Value = lineRow("J66_09").ToString.Trim
                        cmd.Parameters.Add("@J35_50", SqlDbType.NVarChar).Value = seqNo
                        cmd.Parameters.Add("@J35_52", SqlDbType.NVarChar).Value = lineRow("J66_52").ToString.Trim
                        cmd.Parameters.Add("@J35_96", SqlDbType.NVarChar).Value = UserID.Text.Trim
                        cmd.ExecuteNonQuery()

                        ' Each inserted line takes the next number within this client's run.
                        seqNo = (CType(seqNo, Integer) + 1).ToString

                        If J60_04 = "Y" Then
                            Conditions.Add(New String() {lineRow("J66_01").ToString.Trim, lineRow("J66_02").ToString.Trim})
                        End If

                        ProgressBar1.Value += 1
                    Next

                End If
            Next
            If Conditions.Count > 0 Then
                DeleteUploadedJ66(Conditions)
            End If
            ProgressBar1.Visible = False
            MsgBox("Data uploaded successfully!!")
            ralmevoRF_log("Data uploaded successfully", 0)
            cconn.Close()
            ServerConn.Close()

        Catch ex As Exception
            If Conditions.Count > 0 Then
                DeleteUploadedJ66(Conditions)
            End If
            Me.Enabled = True
            ProgressBar1.Visible = False
            MsgBox("Data upload failed!!")
            ralmevoRF_log("Data upload failed:" & ex.ToString, 0)
            cconn.Close()
            ServerConn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes each key pair from J66 in list order. The first failure stops the remaining
    ''' deletions and is only logged.
    ''' </summary>
    Private Sub DeleteUploadedJ66(ByVal keys As System.Collections.Generic.List(Of String()))
        Try
            For Each key As String() In keys
                ExecuteCe("DELETE J66 WHERE J66_01=@p0 AND J66_02=@p1", key(0), key(1))
            Next
        Catch ex As Exception
            ralmevoRF_log("PDA101：" & ex.Message.Trim & "", 0)
        End Try
    End Sub

    Private Function ScalarCe(ByVal sql As String, ByVal ParamArray values() As String) As String
        Dim conn As New SqlCeConnection(ConnectStringCe)
        Try
            conn.Open()
            Dim cmd As New SqlCeCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.Add("@p" & i.ToString, SqlDbType.NVarChar).Value = values(i)
            Next
            Dim result As Object = cmd.ExecuteScalar()
            If result Is Nothing OrElse result Is DBNull.Value Then Return ""
            Return result.ToString
        Catch ex As Exception
            Return ""
        Finally
            conn.Close()
        End Try
    End Function

    Private Sub ExecuteCe(ByVal sql As String, ByVal ParamArray values() As String)
        Dim conn As New SqlCeConnection(ConnectStringCe)
        Try
            conn.Open()
            Dim cmd As New SqlCeCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.Add("@p" & i.ToString, SqlDbType.NVarChar).Value = values(i)
            Next
            cmd.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form only when the confirmation dialog returns "Y" in its YN box.
    ''' </summary>
    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Dim Msg5 As New request
        Msg5.Msg2.Text = "Would you go back to the last page?"
        Msg5.ShowDialog()
        If Msg5.YN.Text.Trim = "Y" Then
            Me.Close()
        End If

    End Sub

End Class
