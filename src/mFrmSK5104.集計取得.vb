' Loads screen and report definitions into shared arrays, builds lookup tables, and runs
' aggregation queries through the shared gFrm集計明細 dialog before reshaping the results. Each query
' function follows the same sequence: subPara_new, then hint, grouping, column and date-range
' settings, then ShowDialog, then reading gudtOutTable_1 only if gblnCancel is False. Non-empty
' results go to subdtbData_To_dtbMain_Syori with a code that identifies the query.
' FncdtbMAIN_Syori then sorts and ranks gdtbMain within each BUMON and keeps the top gintLANK
' rows. FncTANAKAN_Rebuild trims gdtbWORK to rows that are still in gdtbMain and hands it on.
Partial Public Class mFrmSK5104
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies one split definition record into gudt項目Data(intIndex), relying on implicit
    ''' string-to-number conversion for the numeric fields. strData(0) is skipped, so the array
    ''' needs at least 19 elements (indexes 0 to 18). A non-numeric value in a numeric field raises
    ''' a conversion error.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        gudt項目Data(intIndex).mstrName = strData(1)
        gudt項目Data(intIndex).mintFlag = strData(2)
        gudt項目Data(intIndex).mintKey = strData(3)
        gudt項目Data(intIndex).mintPosX = strData(4)
        gudt項目Data(intIndex).mintPosY = strData(5)
        gudt項目Data(intIndex).mintIndex = strData(6)
        gudt項目Data(intIndex).mintTabStop = strData(7)
        gudt項目Data(intIndex).mintHome = strData(8)
        gudt項目Data(intIndex).mintOrder = strData(9)
        gudt項目Data(intIndex).mintNoteFlag = strData(10)
        gudt項目Data(intIndex).mstrNoteContents = strData(11)
        ' Column 12 is read only when mintFlag is 1. Any other flag forces mintToTxtFlag to 0, so
        ' that column is ignored.
        If gudt項目Data(intIndex).mintFlag = 1 Then
            gudt項目Data(intIndex).mintToTxtFlag = strData(12)
        Else
            gudt項目Data(intIndex).mintToTxtFlag = 0
        End If
        ' The C_品番 item keeps its initial range as text, with the upper bound trimmed. Every other
        ' item converts columns 13 and 14 to Long values.
        If intIndex = C_品番 Then
            gudt項目Data(intIndex).mstrInitFrom = strData(13)
            gudt項目Data(intIndex).mstrInitTo = strData(14).Trim
        Else
            gudt項目Data(intIndex).mlngInitFrom = strData(13)
            gudt項目Data(intIndex).mlngInitTo = strData(14)
        End If
        gudt項目Data(intIndex).mintNnsMaxByte = strData(15)
        gudt項目Data(intIndex).mintCopyFlag = strData(16)
        gudt項目Data(intIndex).mstrMemo1 = strData(17)
        gudt項目Data(intIndex).mstrMemo2 = strData(18)


    End Sub
    ''' <summary>
    ''' Stores the first five split values in slots 1 to 5 of gudtCommandData, so element i goes to
    ''' slot i+1. Extra elements are ignored. If fewer than five are supplied, the remaining slots
    ''' keep their previous text.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        For intI = 0 To strData.GetUpperBound(0)

            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Fills the 30 header captions of gudt帳票ヘッダー項目Data(intIndex) from strData(1) to strData(30).
    ''' Element 0 is unused, so the array must have at least 31 elements.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm30 = strData(30)

    End Sub

    ''' <summary>
    ''' Builds both master lookup tables, the store table first and then the product name table.
    ''' </summary>
    Private Sub subMF_Index_Get()

        '店舗マスター取得
        Call subMF_Index_Get_Tenpo()

        '商品名マスター取得
        Call subMF_Index_Get_SName()

    End Sub
    ''' <summary>
    ''' Defines the gdtbTenpo schema before filling it. Because the columns are added here, this
    ''' must run only once per table instance; a second call would try to add "CD" again and throw a
    ''' duplicate column error.
    ''' </summary>
    Private Sub subMF_Index_Get_Tenpo()

        Dim key(0) As DataColumn
        ' CD is set as the primary key so that store rows can later be found with Rows.Find using
        ' a single integer.
        key(0) = gdtbTenpo.Columns.Add("CD", GetType(Integer))
        gdtbTenpo.PrimaryKey = key
        gdtbTenpo.Columns.Add("BUKACD", GetType(String))
        With gobjTenpo

            .mintKAISYA = gintIni会社
            ' The company code is set before the fill, which requests codes in the range 0 to
            ' 99999.
            .FncBUKA_DataTable_Get(gdtbTenpo, 0, 99999)

        End With

    End Sub

    ''' <summary>
    ''' Creates gdtbsname with the composite key (MAIN Integer, SUB Long) plus NM, then fills it for
    ''' the configured company. As with the store table, the columns can be added only once.
    ''' </summary>
    Private Sub subMF_Index_Get_SName()

        Dim key(1) As DataColumn
        key(0) = gdtbsname.Columns.Add("MAIN", GetType(Integer))
        key(1) = gdtbsname.Columns.Add("SUB", GetType(Long))
        gdtbsname.PrimaryKey = key
        gdtbsname.Columns.Add("NM", GetType(String))
        With gobjSname

            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbsname)

        End With

    End Sub


    ''' <summary>
    ''' Runs the dialog with one grouping and a fixed set of detail columns. mintSyohn_Co records
    ''' the result row count even when the dialog is cancelled. On success, gdtbWORK is set to the
    ''' dialog's output table; on cancel the function returns False and gdtbWORK is not changed.
    ''' </summary>
    Private Function FncTANAKAN_Data_Set() As Boolean

        FncTANAKAN_Data_Set = True

        With gFrm集計明細

            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0

            ' The optimizer hint text is passed through unchanged into the query built by the
            ' dialog.
            .gParaヒント(0).strHinto = " /*+ INDEX(syohn syohn_idx_4) */ "

            .gPara基本(3).intGroup = 0
            .gPara基本(10).intGroup = 1

            .gPara取得(68).blnGetFlag = True

            .gPara明細(1).blnGetFlag = True
            .gPara明細(2).blnGetFlag = True
            .gPara明細(4).blnGetFlag = True
            .gPara明細(15).blnGetFlag = True
            .gPara明細(18).blnGetFlag = True
            .gPara明細(19).blnGetFlag = True
            .gPara明細(20).blnGetFlag = True

            Call sub集計明細_共通項目作成_1()

            ' ShowDialog blocks until the dialog closes, so gudtOutTable_1 and gblnCancel can be
            ' read immediately afterwards.
            .ShowDialog()

            mintSyohn_Co = .gudtOutTable_1.Rows.Count

            If .gblnCancel = False Then
                If FncTANAKAN_Data_Set = True Then
                    gdtbWORK = .gudtOutTable_1
                End If
            Else
                FncTANAKAN_Data_Set = False
            End If

        End With

    End Function
    ''' <summary>
    ''' Inventory query grouped by six keys. The grouping levels 0 to 5 are assigned to gPara基本 6,
    ''' 8, 26, 3, 27 and 28 in that order. Its results are merged into the main table under code 1.
    ''' </summary>
    Private Function Fnc部門在庫_Get() As Boolean

        Fnc部門在庫_Get = True

        With gFrm集計明細

            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            ' Unlike FncTANAKAN_Data_Set, this query sets gblnTanaJanFlag to True.
            .gblnTanaJanFlag = True

            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_4) */ "
            .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_4) */ "
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "

            .gPara基本(6).intGroup = 0
            .gPara基本(8).intGroup = 1
            .gPara基本(26).intGroup = 2
            .gPara基本(3).intGroup = 3
            .gPara基本(27).intGroup = 4
            .gPara基本(28).intGroup = 5

            .gPara取得(1).blnGetFlag = True
            .gPara取得(1).intTotal41 = 1
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1
            .gPara取得(11).blnGetFlag = True
            ' Every selected total uses intTotal41 = 1 except item 11, which uses -1. That single
            ' opposite sign is the only difference among these settings.
            .gPara取得(11).intTotal41 = -1
            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1
            .gPara取得(41).blnGetFlag = True

            .gPara明細(1).blnGetFlag = True
            .gPara明細(2).blnGetFlag = True
            .gPara明細(3).blnGetFlag = True

            ' Both ends of the range are gintE_Date, but blnWhereFlag is False, so these bounds
            ' are set without being flagged as a filter.
            .gPara基本(1).blnWhereFlag = False
            .gPara基本(1).lngFrom = gintE_Date
            .gPara基本(1).lngTo = gintE_Date

            .ShowDialog()

            ' A cancelled dialog returns False. An empty result returns True without merging
            ' anything.
            If .gblnCancel = False Then


                'データ取得
                If .gudtOutTable_1.Rows.Count <> 0 Then

                    subdtbData_To_dtbMain_Syori(1)

                End If
            Else

                Fnc部門在庫_Get = False

            End If

        End With
    End Function

    ''' <summary>
    ''' Purchase and sales query for gintS_Date to gintE_Date, grouped by gPara基本 6, 8 and 26.
    ''' Results are merged under code 2.
    ''' </summary>
    Private Function Fnc部門仕入売上_Get() As Boolean

        Fnc部門仕入売上_Get = True

        With gFrm集計明細

            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            ' The common item setup runs after subPara_new and before the flag below, so
            ' gblnTanaJanFlag = False is the final value even if the common routine changes it.
            Call sub集計明細_共通項目作成_1()
            .gblnTanaJanFlag = False


            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "

            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "

            .gPara基本(6).intGroup = 0
            .gPara基本(8).intGroup = 1
            .gPara基本(26).intGroup = 2

            .gPara取得(25).blnGetFlag = True
            .gPara取得(51).blnGetFlag = True


            .gPara明細(1).blnGetFlag = True
            .gPara明細(2).blnGetFlag = True
            .gPara明細(3).blnGetFlag = True
            .gPara明細(4).blnGetFlag = True

            .gPara明細(11).blnGetFlag = True


            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = gintS_Date
            .gPara基本(1).lngTo = gintE_Date


            .ShowDialog()

            If .gblnCancel = False Then


                'データ取得
                If .gudtOutTable_1.Rows.Count <> 0 Then

                    subdtbData_To_dtbMain_Syori(2)

                End If
            Else

                Fnc部門仕入売上_Get = False

            End If

        End With
    End Function
    ''' <summary>
    ''' Per-store version of the purchase and sales query, grouped by gPara基本 8, 26, 27, 28 and then
    ''' 3. Only detail column 1 is requested. Results are merged under code 3.
    ''' </summary>
    Private Function Fnc部門仕入売上_Get_店別() As Boolean

        Fnc部門仕入売上_Get_店別 = True

        With gFrm集計明細

            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .gblnTanaJanFlag = True


            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "

            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "

            .gPara基本(8).intGroup = 0
            .gPara基本(26).intGroup = 1
            .gPara基本(27).intGroup = 2
            .gPara基本(28).intGroup = 3
            .gPara基本(3).intGroup = 4

            .gPara取得(51).blnGetFlag = True

            .gPara取得(53).blnGetFlag = True

            .gPara明細(1).blnGetFlag = True

            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = gintS_Date
            .gPara基本(1).lngTo = gintE_Date

            .ShowDialog()

            If .gblnCancel = False Then


                'データ取得
                If .gudtOutTable_1.Rows.Count <> 0 Then

                    subdtbData_To_dtbMain_Syori(3)

                End If
            Else

                Fnc部門仕入売上_Get_店別 = False

            End If

        End With
    End Function
    ''' <summary>
    ''' Moves gobj日付管理 to a week counted back from gintMainDate, then runs the weekly sales query
    ''' for that week.
    ''' </summary>
    Private Function Fnc週売上_Get(ByVal intWeekS As Integer) As Boolean
        Dim intWeekSET As Integer
        Dim DT1 As Date
        Dim intTempDate As Integer

        Fnc週売上_Get = True

        ' The week offset is measured from 10. For intWeekS = 12 the offset is 2, so the date used
        ' is gintMainDate minus 14 days; intWeekS = 10 uses gintMainDate itself.
        intWeekSET = intWeekS - 10

        ' gintMainDate is a yyyyMMdd integer. The "0000/00/00" mask inserts slashes so the result
        ' can be converted implicitly to a Date.
        DT1 = Format(gintMainDate, "0000/00/00")

        intTempDate = Format(DT1.AddDays(intWeekSET * -7), "yyyyMMdd")

        gobj日付管理.mintStartDate = intTempDate
        gobj日付管理.mintEndDate = intTempDate
        gobj日付管理.Fnc日付範囲取得()
        gobj日付管理.Fnc年月範囲取得()

        ' The date manager is updated for any value, but only 10 to 14 run a query. Any other
        ' value returns True without fetching data.
        Select Case intWeekS
            Case 10, 11, 12, 13, 14


                'データ取得
                Fnc週売上_Get = Fnc週売上_Get_Sub(intWeekS)
        End Select

    End Function
    ''' <summary>
    ''' Weekly sales query whose date range comes from the week boundaries that Fnc週売上_Get just
    ''' calculated. It must therefore be called after Fnc日付範囲取得.
    ''' </summary>
    Private Function Fnc週売上_Get_Sub(ByVal intWeekS As Integer) As Boolean

        Fnc週売上_Get_Sub = True

        'データ取得

        With gFrm集計明細

            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .gblnTanaJanFlag = True

            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "

            .gPara基本(8).intGroup = 0
            .gPara基本(26).intGroup = 1
            .gPara基本(27).intGroup = 2
            .gPara基本(28).intGroup = 3

            .gPara取得(3).blnGetFlag = True
            .gPara取得(51).blnGetFlag = True
            .gPara取得(53).blnGetFlag = True
            .gPara取得(54).blnGetFlag = True

            .gPara明細(1).blnGetFlag = True

            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付

            .ShowDialog()

            If .gblnCancel = False Then


                'データ取得
                If .gudtOutTable_1.Rows.Count <> 0 Then

                    ' The week number itself (10 to 14) is the merge code, which keeps weekly
                    ' results apart from codes 1, 2, 3 and 9 used by the other queries.
                    subdtbData_To_dtbMain_Syori(intWeekS)

                End If
            Else

                Fnc週売上_Get_Sub = False

            End If

        End With
    End Function

    ''' <summary>
    ''' Purchase query grouped by gPara基本 6, 8 and 26. Results are merged under code 9.
    ''' </summary>
    Private Function Fnc仕入取得() As Boolean

        Fnc仕入取得 = True

        With gFrm集計明細

            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .gblnTanaJanFlag = True

            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "

            .gPara基本(6).intGroup = 0
            .gPara基本(8).intGroup = 1
            .gPara基本(26).intGroup = 2


            .gPara取得(14).blnGetFlag = True
            .gPara取得(15).blnGetFlag = True
            .gPara取得(53).blnGetFlag = True

            .gPara明細(1).blnGetFlag = True
            .gPara明細(2).blnGetFlag = True
            .gPara明細(3).blnGetFlag = True

            .gPara基本(1).blnWhereFlag = True
            ' A lower bound of 0 with an upper bound of gintE_Date takes every record up to the
            ' end date, giving a cumulative total rather than a period total.
            .gPara基本(1).lngFrom = 0
            .gPara基本(1).lngTo = gintE_Date

            .ShowDialog()

            If .gblnCancel = False Then


                'データ取得
                If .gudtOutTable_1.Rows.Count <> 0 Then

                    subdtbData_To_dtbMain_Syori(9)

                End If
            Else

                Fnc仕入取得 = False

            End If

        End With
    End Function
    ''' <summary>
    ''' Sorts gdtbMain by department, then by the measure chosen with the radio buttons, then by
    ''' MAKER and HINBAN. It then numbers the rows within each BUMON in U_LANK and deletes rows
    ''' ranked above gintLANK. It always returns True.
    ''' </summary>
    Private Function FncdtbMAIN_Syori() As Boolean

        Dim intBUMON_WK As Integer
        Dim intWork As Integer
        Dim intI As Integer
        Dim intBUMON As Integer
        Dim intLANK_WK As Integer
        Dim drMAIN As DataRow
        Dim dtsort As String
        FncdtbMAIN_Syori = True

        ' The last row index is taken before sorting. This is still valid afterwards because the
        ' sort copies every row into the new table.
        intWork = gdtbMain.Rows.Count - 1


        intBUMON = 0

        dtsort = ""
        ' gintRbn1_Type 1 sorts in descending order and types 2 and 3 sort in ascending order.
        ' gintRbn3_Type picks sales amount (1) or quantity (2) as the first key after BUMON.
        If gintRbn1_Type = 1 And gintRbn3_Type = 1 Then 'BUMON ,U_URKEI,U_KOSU desc
            dtsort = " BUMON , U_URKEI DESC , U_KOSU DESC "
        ElseIf gintRbn1_Type = 1 And gintRbn3_Type = 2 Then  'BUMON, U_KOSU  DESC ,U_URKEI  DESC
            dtsort = " BUMON , U_KOSU  DESC , U_URKEI DESC  "
        ElseIf gintRbn1_Type = 2 And gintRbn3_Type = 1 Then  'BUMON,U_URKEI ,U_KOSU
            dtsort = " BUMON , U_URKEI , U_KOSU "
        ElseIf gintRbn1_Type = 2 And gintRbn3_Type = 2 Then  'BUMON,U_KOSU ,U_URKEI
            dtsort = " BUMON , U_KOSU ,U_URKEI "
        ElseIf gintRbn1_Type = 3 And gintRbn3_Type = 1 Then
            dtsort = " BUMON , U_URKEI , U_KOSU "
        ElseIf gintRbn1_Type = 3 And gintRbn3_Type = 2 Then
            dtsort = " BUMON , U_KOSU ,U_URKEI "
        End If

        ' MAKER and HINBAN are added as final tie-breakers, so rows with equal amounts and
        ' quantities always come out in the same order.
        dtsort = dtsort & " ,MAKER , HINBAN "

        ' DataView sorting does not reorder the table itself, so the sorted rows are imported one
        ' by one into a clone that has the same schema and keys.
        Dim dv As DataView = gdtbMain.DefaultView
        Dim dt As DataTable = gdtbMain.Clone
        dv.Sort = dtsort
        Dim drv As DataRowView
        For Each drv In dv
            dt.ImportRow(drv.Row)
        Next
        ' gdtbMain is then replaced by the sorted clone. The ranking below depends on the table's
        ' row order, so it must run after this swap.
        gdtbMain.Clear()
        gdtbMain = dt

        ' Ranks restart at 1 whenever BUMON changes. For example, BUMON values 5, 5, 5, 7 produce
        ' ranks 1, 2, 3, 1.
        intLANK_WK = 1
        For intI = 0 To intWork
            drMAIN = gdtbMain.Rows(intI)

            intBUMON = drMAIN.Item("BUMON")
            If intBUMON = intBUMON_WK Then
                intLANK_WK = intLANK_WK + 1
            Else
                intBUMON_WK = intBUMON
                intLANK_WK = 1
            End If
            drMAIN.Item("U_LANK") = intLANK_WK
        Next
        ' Rows are deleted from the end backwards so that removing a row does not shift the
        ' indexes still to be visited. With gintLANK = 2 and the ranks above, only the third row
        ' is removed.
        For intI = intWork To 0 Step -1
            drMAIN = gdtbMain.Rows(intI)
            intLANK_WK = drMAIN.Item("U_LANK")
            If intLANK_WK > gintLANK Then
                gdtbMain.Rows.Remove(drMAIN)
            End If
        Next
    End Function
    ''' <summary>
    ''' Fills DKIN, UKIN, SSDATE and NAME from gdtbHINBAN using MAKER plus the trimmed HINBAN.
    ''' gdtbHINBAN must have a two-column primary key in that order.
    ''' </summary>
    Private Sub SubHINBAN_Data_GET(ByRef ROW As DataRow)
        '商品データ取得
        Dim MAKER As Integer = ROW("MAKER")
        Dim key(1) As Object
        Dim drSubFind As DataRow
        Dim strHINBAN As String = CStr(ROW("HINBAN")).Trim

        key(0) = MAKER
        key(1) = strHINBAN
        ' If no product matches, the row is returned unchanged and its price and name columns keep
        ' their existing values.
        drSubFind = gdtbHINBAN.Rows.Find(key)
        If drSubFind Is Nothing Then

            Return
        End If


        ROW("DKIN") = CInt(drSubFind.Item("DKIN"))
        ROW("UKIN") = CInt(drSubFind.Item("UKIN"))

        ROW("SSDATE") = CInt(drSubFind.Item("SSDATE"))
        ROW("NAME") = CStr(drSubFind.Item("NAME"))


    End Sub
    ''' <summary>
    ''' Removes from gdtbWORK any row whose TENPOJAN_KOSU, TENPOJAN_COUNT and TENPOJAN_HINBAN key is
    ''' missing from the filtered gdtbMain. The surviving rows update the HINBAN table and are
    ''' passed to fncTANAKAN_SK5998_SET. The return value is the result of that last call.
    ''' </summary>
    Public Function FncTANAKAN_Rebuild() As Boolean

        Dim intI As Integer
        Dim drMainFind As DataRow
        Dim drWork As DataRow
        Dim keys(2) As Object

        FncTANAKAN_Rebuild = True

        ' The loop runs backwards because rows are removed from the same collection it is walking
        ' through.
        For intI = gdtbWORK.Rows.Count - 1 To 0 Step -1
            drWork = gdtbWORK.Rows(intI)

            keys(0) = CInt(drWork("TENPOJAN_KOSU"))
            keys(1) = CInt(drWork("TENPOJAN_COUNT"))
            keys(2) = CStr(drWork("TENPOJAN_HINBAN"))
            drMainFind = gdtbMain.Rows.Find(keys)

            If (drMainFind Is Nothing) = True Then

                gdtbWORK.Rows.Remove(drWork)

            End If

        Next

        ' The result flag is still True at this point, so the HINBAN table is always rebuilt from
        ' the trimmed gdtbWORK.
        If FncTANAKAN_Rebuild = True Then

            Call subdtbData_To_dtbHINBAN_Syori(gdtbWORK)

        End If

        Dim objTANAKAN_SUB As New clsTANAKAN_SUB.mclsTANAKAN_SUB

        With objTANAKAN_SUB

            .mintKAISYA = gintIni会社
            .mintTENPO = gintIni店舗
            .mintTNMTNO = gintIni端末
            ' The company, store and terminal codes from the configuration are set before the
            ' call. Its Boolean result becomes this function's return value.
            FncTANAKAN_Rebuild = .fncTANAKAN_SK5998_SET(gdtbWORK)

        End With

    End Function
    ''' <summary>
    ''' Adds every row of gdtbMain into a single grand-total row in gdtbMain_Total, creating that
    ''' row on the first pass.
    ''' </summary>
    Private Sub subgdtbmain_To_gdtbmain_Total()
        Dim keys(2) As Object
        Dim drMain As DataRow
        Dim drFind As DataRow
        Dim intI As Integer
        For intI = 0 To gdtbMain.Rows.Count - 1
            drMain = gdtbMain.Rows(intI)
            ' The lookup key is fixed, not taken from drMain, so every detail row lands in the
            ' same total row whose key fields are written just below.
            keys(0) = 0
            keys(1) = 0

            keys(2) = ""
            drFind = gdtbMain_Total.Rows.Find(keys)
            ' The new row is updated before Rows.Add. On later passes Find returns that same row,
            ' and subTotal_UpDate keeps accumulating into it.
            If drFind Is Nothing Then
                '見つからない時
                drFind = gdtbMain_Total.NewRow

                drFind("BUMON") = 0
                drFind("MAKER") = 0
                drFind("HINBAN") = ""

                Call subTotal_UpDate(drFind, drMain)

                gdtbMain_Total.Rows.Add(drFind)

            Else

                Call subTotal_UpDate(drFind, drMain)
            End If
        Next

    End Sub


End Class
