' Accumulates rows from the 集計明細 form's output table into shared DataTables keyed by item, then
' shows the result dialog. SubMainDataTable_Set builds gdtbMain's columns and primary key, and it
' must run before subdtbData_To_dtbMain_Syori, because that method's Rows.Find calls need the key.
' A type code decides which of gdtbMain, gdtb色別 and gdtb店別 each source row is merged into. Each
' row is looked up by its key, added with zeroed totals if it is absent, and its values are summed
' into the totals. Item keys pass from lookup to insert through the shared gItemData structure,
' and subdtbData_To_dtbHINBAN_Syori merges another table into gdtbHINBAN the same way.
Partial Public Class mFrmSK5104
    Inherits Form

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        ' Repeated focus on the same field code returns at once, because mintBakGot_e holds the
        ' last code handled; only a change of field reaches the Select below.
        If mintBakGot_e = e Then Exit Sub

        mintBakGot_e = e

        Dim fr As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲

        ' Codes other than 102, 104 and 105 only update mintBakGot_e and load nothing.
        Select Case e
            Case 102    '部門
                ' The Boolean flag makes this free-selection load run at most once: after the
                ' first focus on field 102 it stays True, so later focus on 102 skips the call.
                If mblnBumonFree_Get = False Then
                    fr.Sub部門自由選択()
                    mblnBumonFree_Get = True
                End If

            Case 104
                If mblnMakerFree_Get = False Then
                    fr.Subメーカー自由選択()
                    mblnMakerFree_Get = True
                End If

            Case 105    '季節
                If mblnkisetFree_Get = False Then
                    fr.Sub季節自由選択()
                    mblnkisetFree_Get = True
                End If


        End Select

        ' Only the local reference is dropped; the gFrmプリント範囲 form itself remains.
        fr = Nothing

    End Sub

    '================================================================
    '   処理名 : 表示実行
    Private Sub sub表示実行()
        ' ShowDialog blocks until the dialog closes, so the progress bar reset and the display
        ' refresh run only afterwards.
        gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.ShowDialog()

        ' Element 0 of the shared progress-bar array is zeroed before display mode 6 is refreshed.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

    End Sub

    '================================================================
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        Dim dROW As DataRow
        Dim i As Integer
        Dim j As Integer
        Dim objForm As Frm集計明細.mFrm集計明細 = gFrm集計明細

        ' Each type code feeds a fixed set of tables. Code 1 goes to the main, colour and store
        ' tables; 2 and 9 go to the main table; 3 goes to the store table; 10 to 14 go to the
        ' colour table. Any other code leaves every table unchanged.
        Select Case intType
            Case 1
                ' The row count is read once before the loop, so gudtOutTable_1 must not gain or
                ' lose rows while it runs; an empty table does nothing.
                j = objForm.gudtOutTable_1.Rows.Count()
                For i = 0 To j - 1
                    dROW = objForm.gudtOutTable_1.Rows(i)
                    Call subRowData_Syori(intType, dROW)
                    Call subRowData_Syori_色別(intType, dROW)
                    Call subRowData_Syori_店別(intType, dROW)
                Next
            Case 2, 9
                j = objForm.gudtOutTable_1.Rows.Count()
                For i = 0 To j - 1
                    dROW = objForm.gudtOutTable_1.Rows(i)
                    Call subRowData_Syori(intType, dROW)
                Next
            Case 3
                j = objForm.gudtOutTable_1.Rows.Count()
                For i = 0 To j - 1
                    dROW = objForm.gudtOutTable_1.Rows(i)
                    Call subRowData_Syori_店別(intType, dROW)
                Next

            Case 10, 11, 12, 13, 14
                j = objForm.gudtOutTable_1.Rows.Count()
                For i = 0 To j - 1
                    dROW = objForm.gudtOutTable_1.Rows(i)
                    Call subRowData_Syori_色別(intType, dROW)
                Next

        End Select


        objForm = Nothing
    End Sub

    Private Sub subRowData_Syori(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim dFindRow As DataRow
        Dim keys(2) As Object
        With gItemData
            ' gItemData is shared state: subMain_Insert reads BUMON, MAKER and HINBAN from it, so
            ' these fields must be set here before any insert. HINBAN is trimmed, so "A1 " and
            ' "A1" merge into one row.
            .intBUMON = CInt(dROW("GBUMON"))
            .intMaker = CInt(dROW("GMAKER"))
            .strHINBAN = CStr(dROW("GHINBAN")).Trim()
            keys(0) = .intBUMON
            keys(1) = .intMaker
            keys(2) = .strHINBAN
        End With
        ' Find needs the three-column primary key set in SubMainDataTable_Set, with values in
        ' BUMON, MAKER, HINBAN order; without a primary key it throws.
        dFindRow = gdtbMain.Rows.Find(keys)
        If dFindRow Is Nothing Then
            Call subMain_Insert(intType, dROW)
        Else
            Call subMain_UpDate(intType, dFindRow, dROW)
        End If
    End Sub
    Private Sub subMain_Insert(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim dRow2 As DataRow
        dRow2 = gdtbMain.NewRow()
        dRow2("BUMON") = gItemData.intBUMON
        dRow2("MAKER") = gItemData.intMaker
        dRow2("HINBAN") = gItemData.strHINBAN
        ' Totals are added before Rows.Add, so the row joins the table already holding this source
        ' row's values; the zero column defaults let the CDec sums start from 0.
        Call subMain_UpDate(intType, dRow2, dROW)
        gdtbMain.Rows.Add(dRow2)
    End Sub
    Private Sub subMain_UpDate(ByVal intType As Integer, ByVal RowFind As DataRow, ByVal dROW As DataRow)
        ' Each case adds to the row's running totals, so repeated keys sum up. Type codes other
        ' than 1, 2 and 9 leave the row unchanged.
        Select Case intType
            Case 1
                ' For example, two source rows with the same key and TOT1_KOSU values of 3 and 5
                ' leave Z_KOSU at 8.
                RowFind("Z_KOSU") = CDec(RowFind("Z_KOSU")) + CDec(dROW("TOT1_KOSU"))
                RowFind("Z_UKEI") = CDec(RowFind("Z_UKEI")) + CDec(dROW("TOT1_UKEI"))
            Case 2
                RowFind("U_KOSU") = CDec(RowFind("U_KOSU")) + CDec(dROW("URIALL_KOSU"))
                RowFind("U_DKEI") = CDec(RowFind("U_DKEI")) + CDec(dROW("URIALL_DKEI"))
                RowFind("U_UKEI") = CDec(RowFind("U_UKEI")) + CDec(dROW("URIALL_UKEI"))
                RowFind("U_URKEI") = CDec(RowFind("U_URKEI")) + CDec(dROW("URIALL_URKEI"))
                ' The discount is sign-flipped before it is added: a URI_N_UNEBIK of -300 raises
                ' U_UNEBIK by 300.
                RowFind("U_UNEBIK") = CDec(RowFind("U_UNEBIK")) + CDec(dROW("URI_N_UNEBIK")) * -1D
                ' gdecTotal_Urkei sums sales over every type-2 row, whether it was new or matched,
                ' and nothing in this class resets it.
                gdecTotal_Urkei += CDec(dROW("URIALL_URKEI"))


            Case 9
                RowFind("S_KOSU") = CDec(RowFind("S_KOSU")) + CDec(dROW("SIR_KOSU"))
                RowFind("SH_KOSU") = CDec(RowFind("SH_KOSU")) + CDec(dROW("SIR_H_KOSU"))
                RowFind("S_DKEI") = CDec(RowFind("S_DKEI")) + CDec(dROW("SIRALL_DKEI"))
                RowFind("S_UKEI") = CDec(RowFind("S_UKEI")) + CDec(dROW("SIRALL_UKEI"))
        End Select
    End Sub


    Private Sub subRowData_Syori_色別(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim dFindRow As DataRow
        Dim keys(3) As Object
        ' Unlike the main-table key, HINBAN is not trimmed here, so item codes that differ only in
        ' trailing spaces stay as separate rows.
        keys(0) = CInt(dROW("GMAKER"))
        keys(1) = CStr(dROW("GHINBAN"))
        keys(2) = CInt(dROW("GCOLOR"))
        keys(3) = CInt(dROW("GSIZE"))
        ' gdtb色別 needs a primary key of four columns in this order (maker, item, colour, size) for
        ' this Find to work.
        dFindRow = gdtb色別.Rows.Find(keys)
        If dFindRow Is Nothing Then
            dFindRow = gdtb色別.NewRow()
            dFindRow("MAKER") = CInt(dROW("GMAKER"))
            dFindRow("HINBAN") = CStr(dROW("GHINBAN"))
            dFindRow("COLOR") = CInt(dROW("GCOLOR"))
            dFindRow("SIZE") = CInt(dROW("GSIZE"))
            ' The new row's total columns start from their defaults, which must not be DBNull for
            ' the CDec sums; the update runs before Rows.Add.
            Call sub色別_UpDate(intType, dFindRow, dROW)
            gdtb色別.Rows.Add(dFindRow)
        Else
            Call sub色別_UpDate(intType, dFindRow, dROW)
        End If
    End Sub
    Private Sub sub色別_UpDate(ByVal intType As Integer, ByVal RowFind As DataRow, ByVal dROW As DataRow)
        Select Case intType
            Case 1
                RowFind("0W_ZAIKO") = CDec(RowFind("0W_ZAIKO")) + CDec(dROW("TOT1_KOSU"))
            ' Codes 10 to 14 each write their own set of columns, running from the 0W prefix to
            ' the 4W prefix.
            Case 10
                RowFind("0W_URIAGE") = CDec(RowFind("0W_URIAGE")) + CDec(dROW("URIALL_KOSU"))
                RowFind("0W_SIIRE") = CDec(RowFind("0W_SIIRE")) + CDec(dROW("SIRALL_KOSU"))
                ' WORK adds a net quantity for each row: with SIRALL_KOSU 10, ZAI_R_KOSU 5,
                ' IDOALL_KOSU -2 and URIALL_KOSU 4, the column grows by 9.
                RowFind("0W_WORK") = CDec(RowFind("0W_WORK")) + CDec(dROW("SIRALL_KOSU")) + CDec(dROW("ZAI_R_KOSU")) + CDec(dROW("IDOALL_KOSU")) - CDec(dROW("URIALL_KOSU"))
            Case 11
                RowFind("1W_URIAGE") = CDec(RowFind("1W_URIAGE")) + CDec(dROW("URIALL_KOSU"))
                RowFind("1W_SIIRE") = CDec(RowFind("1W_SIIRE")) + CDec(dROW("SIRALL_KOSU"))
                RowFind("1W_WORK") = CDec(RowFind("1W_WORK")) + CDec(dROW("SIRALL_KOSU")) + CDec(dROW("ZAI_R_KOSU")) + CDec(dROW("IDOALL_KOSU")) - CDec(dROW("URIALL_KOSU"))
            Case 12
                RowFind("2W_URIAGE") = CDec(RowFind("2W_URIAGE")) + CDec(dROW("URIALL_KOSU"))
                RowFind("2W_SIIRE") = CDec(RowFind("2W_SIIRE")) + CDec(dROW("SIRALL_KOSU"))
                RowFind("2W_WORK") = CDec(RowFind("2W_WORK")) + CDec(dROW("SIRALL_KOSU")) + CDec(dROW("ZAI_R_KOSU")) + CDec(dROW("IDOALL_KOSU")) - CDec(dROW("URIALL_KOSU"))
            Case 13
                RowFind("3W_URIAGE") = CDec(RowFind("3W_URIAGE")) + CDec(dROW("URIALL_KOSU"))
                RowFind("3W_SIIRE") = CDec(RowFind("3W_SIIRE")) + CDec(dROW("SIRALL_KOSU"))
                RowFind("3W_WORK") = CDec(RowFind("3W_WORK")) + CDec(dROW("SIRALL_KOSU")) + CDec(dROW("ZAI_R_KOSU")) + CDec(dROW("IDOALL_KOSU")) - CDec(dROW("URIALL_KOSU"))
            Case 14
                RowFind("4W_URIAGE") = CDec(RowFind("4W_URIAGE")) + CDec(dROW("URIALL_KOSU"))
                RowFind("4W_SIIRE") = CDec(RowFind("4W_SIIRE")) + CDec(dROW("SIRALL_KOSU"))
        End Select
    End Sub

    Private Sub subRowData_Syori_店別(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim dFindRow As DataRow
        Dim keys(4) As Object
        keys(0) = CInt(dROW("GMAKER"))
        keys(1) = CStr(dROW("GHINBAN"))
        keys(2) = CInt(dROW("GCOLOR"))
        keys(3) = CInt(dROW("GSIZE"))
        ' This is the colour key plus the store, so there is one row per maker, item, colour, size
        ' and store; gdtb店別 needs a matching five-column primary key.
        keys(4) = CInt(dROW("GTENPO"))
        dFindRow = gdtb店別.Rows.Find(keys)
        If dFindRow Is Nothing Then
            dFindRow = gdtb店別.NewRow()
            dFindRow("MAKER") = CInt(dROW("GMAKER"))
            dFindRow("HINBAN") = CStr(dROW("GHINBAN"))
            dFindRow("COLOR") = CInt(dROW("GCOLOR"))
            dFindRow("SIZE") = CInt(dROW("GSIZE"))
            dFindRow("TENPO") = CInt(dROW("GTENPO"))
            ' As in the colour table, the unset total columns need non-null defaults, and the
            ' totals are applied before the row is added.
            Call sub店別_UpDate(intType, dFindRow, dROW)
            gdtb店別.Rows.Add(dFindRow)
        Else
            Call sub店別_UpDate(intType, dFindRow, dROW)
        End If
    End Sub
    Private Sub sub店別_UpDate(ByVal intType As Integer, ByVal RowFind As DataRow, ByVal dROW As DataRow)
        Select Case intType
            ' Type 1 adds stock, and type 3 adds purchases and sales; any other code leaves the
            ' row unchanged.
            Case 1
                RowFind("ZAIKO") = CDec(RowFind("ZAIKO")) + CDec(dROW("TOT1_KOSU"))
            Case 3
                RowFind("SIIRE") = CDec(RowFind("SIIRE")) + CDec(dROW("SIRALL_KOSU"))
                RowFind("URIAGE") = CDec(RowFind("URIAGE")) + CDec(dROW("URIALL_KOSU"))
        End Select
    End Sub


    Private Sub subdtbData_To_dtbHINBAN_Syori(ByVal dtbtable As DataTable)
        Dim dROW As DataRow
        Dim i As Integer
        Dim j As Integer
        ' The count is read once before the loop; an empty table adds nothing.
        j = dtbtable.Rows.Count
        For i = 0 To j - 1
            dROW = dtbtable.Rows(i)
            Call subRowData_Hinban(dROW)
        Next
    End Sub
    Private Sub subRowData_Hinban(ByVal dROW As DataRow)
        Dim keys(1) As Object
        With gItemData
            ' TENPOJAN_COUNT fills intMaker and becomes the first key part. This overwrites the
            ' maker and item that any earlier main-table pass left in gItemData, while intBUMON
            ' stays as it was.
            .intMaker = CInt(dROW("TENPOJAN_COUNT"))
            .strHINBAN = CStr(dROW("TENPOJAN_HINBAN")).Trim()
            keys(0) = .intMaker
            keys(1) = .strHINBAN
        End With
        ' gdtbHINBAN needs a two-column primary key for this Find, matching the order of keys.
        Dim dFindRow As DataRow = gdtbHINBAN.Rows.Find(keys)
        If dFindRow Is Nothing Then
            Call subHinban_Insert(dROW)
        Else
            Call subhinban_UpDate(dFindRow, dROW)
        End If
    End Sub
    Private Sub subHinban_Insert(ByVal dROW As DataRow)
        Dim dRow2 As DataRow = gdtbHINBAN.NewRow()
        dRow2("MAKER") = gItemData.intMaker
        dRow2("HINBAN") = gItemData.strHINBAN
        ' Amounts and name are copied only when the key is first seen; later rows with the same
        ' key change only SSDATE.
        dRow2("DKIN") = CDec(dROW("TENPOJAN_URKEI"))
        dRow2("UKIN") = CDec(dROW("TENPOJAN_DKEI"))
        dRow2("NAME") = CStr(dROW("TENPOJAN_NAME"))
        ' On the new row, SSDATE holds its column default, so with a default of 0 the first
        ' TENPOJAN_UKEI_S is taken as it is.
        Call subhinban_UpDate(dRow2, dROW)
        gdtbHINBAN.Rows.Add(dRow2)
    End Sub
    Private Sub subhinban_UpDate(ByVal RowFind As DataRow, ByVal dROW As DataRow)
        Dim intSSDATE As Integer
        Dim int売上S As Integer

        ' SSDATE must not be DBNull in gdtbHINBAN, because CInt of DBNull throws.
        intSSDATE = CInt(RowFind("SSDATE"))
        ' CInt rounds a fractional value to the nearest integer, and a value exactly halfway goes
        ' to the even neighbour.
        int売上S = CInt(dROW("TENPOJAN_UKEI_S"))
        ' Keeps the smallest nonzero value, with 0 meaning unset. For example, 0 then 20 gives 20,
        ' then 15 gives 15, and a later 25 or 0 is ignored.
        If intSSDATE = 0 Or (int売上S <> 0 And intSSDATE > int売上S) Then
            RowFind("SSDATE") = int売上S
        End If

    End Sub

    Private Sub SubMainDataTable_Set()
        Dim keys(2) As DataColumn      'プライマリキー格納用

        ' Clear removes rows only. The Columns.Add calls below throw DuplicateNameException if the
        ' columns already exist, so this can run only once for each gdtbMain instance.
        gdtbMain.Clear()

        '============================================================================================================
        'プライマリーキーの設定
        keys(0) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        gdtbMain.Columns("BUMON").DefaultValue = 0
        keys(1) = gdtbMain.Columns.Add("MAKER", GetType(Integer))
        gdtbMain.Columns("MAKER").DefaultValue = 0
        keys(2) = gdtbMain.Columns.Add("HINBAN", GetType(String))
        gdtbMain.Columns("HINBAN").DefaultValue = ""
        ' The primary key enables Rows.Find in subRowData_Syori and rejects a second row with the
        ' same BUMON, MAKER and HINBAN.
        gdtbMain.PrimaryKey = keys
        '============================================================================================================

        gdtbMain.Columns.Add("T_LANK", GetType(Decimal))
        ' Every total column defaults to 0, so new rows can be summed with CDec without hitting
        ' DBNull.
        gdtbMain.Columns("T_LANK").DefaultValue = 0
        gdtbMain.Columns.Add("W_LANK", GetType(Decimal))
        gdtbMain.Columns("W_LANK").DefaultValue = 0
        gdtbMain.Columns.Add("U_LANK", GetType(Decimal))
        gdtbMain.Columns("U_LANK").DefaultValue = 0
        gdtbMain.Columns.Add("S_KOSU", GetType(Decimal))
        gdtbMain.Columns("S_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("SH_KOSU", GetType(Decimal))
        gdtbMain.Columns("SH_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI", GetType(Decimal))
        gdtbMain.Columns("S_DKEI").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI", GetType(Decimal))
        gdtbMain.Columns("S_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_KOSU", GetType(Decimal))
        gdtbMain.Columns("U_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI", GetType(Decimal))
        gdtbMain.Columns("U_DKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_UKEI", GetType(Decimal))
        gdtbMain.Columns("U_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI", GetType(Decimal))
        gdtbMain.Columns("U_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_UNEBIK", GetType(Decimal))
        gdtbMain.Columns("U_UNEBIK").DefaultValue = 0
        gdtbMain.Columns.Add("Z_KOSU", GetType(Decimal))
        gdtbMain.Columns("Z_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("Z_UKEI", GetType(Decimal))
        gdtbMain.Columns("Z_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("Z0_KOSU", GetType(Decimal))
        gdtbMain.Columns("Z0_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("Z0_UKEI", GetType(Decimal))
        gdtbMain.Columns("Z0_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("Z1_KOSU", GetType(Decimal))
        gdtbMain.Columns("Z1_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("Z1_UKEI", GetType(Decimal))
        gdtbMain.Columns("Z1_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("NAME", GetType(String))
        gdtbMain.Columns("NAME").DefaultValue = ""
        gdtbMain.Columns.Add("DKIN", GetType(Decimal))
        gdtbMain.Columns("DKIN").DefaultValue = 0
        gdtbMain.Columns.Add("UKIN", GetType(Decimal))
        gdtbMain.Columns("UKIN").DefaultValue = 0
        gdtbMain.Columns.Add("SSDATE", GetType(Decimal))
        gdtbMain.Columns("SSDATE").DefaultValue = 0

        gdtbMain.Columns.Add("4W_KOSU", GetType(Decimal))
        gdtbMain.Columns("4W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("4W_URKEI", GetType(Decimal))
        gdtbMain.Columns("4W_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("3W_KOSU", GetType(Decimal))
        gdtbMain.Columns("3W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("3W_URKEI", GetType(Decimal))
        gdtbMain.Columns("3W_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("2W_KOSU", GetType(Decimal))
        gdtbMain.Columns("2W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("2W_URKEI", GetType(Decimal))
        gdtbMain.Columns("2W_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("1W_KOSU", GetType(Decimal))
        gdtbMain.Columns("1W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("1W_URKEI", GetType(Decimal))
        gdtbMain.Columns("1W_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("0W_KOSU", GetType(Decimal))
        gdtbMain.Columns("0W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("0W_URKEI", GetType(Decimal))
        gdtbMain.Columns("0W_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("HW_KOSU", GetType(Decimal))
        gdtbMain.Columns("HW_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("HW_URKEI", GetType(Decimal))
        gdtbMain.Columns("HW_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("AU_KOSU", GetType(Decimal))
        gdtbMain.Columns("AU_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("AU_UKEI", GetType(Decimal))
        gdtbMain.Columns("AU_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("AS_KOSU", GetType(Decimal))
        gdtbMain.Columns("AS_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("AS_UKEI", GetType(Decimal))
        gdtbMain.Columns("AS_UKEI").DefaultValue = 0


        ' Clone copies the columns, defaults and primary key but no rows, so gdtbMain_Total starts
        ' empty with the same schema as gdtbMain.
        gdtbMain_Total = gdtbMain.Clone()
        gdtbMain_Total.Clear()

    End Sub

End Class
