' Runs the data-collection step of a report form: it defines the layouts of the shared result
' tables, checks the user's selections, and then fills those tables in a fixed series of stages.
' gFrmプリント範囲_Out is the entry point. Its run path calls fnc実行条件チェック, then Fncデータ取得実行, and calls
' sub表示実行 only when both return True. Fncデータ取得実行 reads the radio buttons, rank and date from
' gFrmプリント範囲 into globals and clears every shared table. It then calls each fetch stage in turn,
' moving the progress bar on gFrmプリント範囲.CntFP, and the first stage that fails skips all gated
' stages after it. The four *_DataTable_Set routines only add columns and keys, so they must each
' run once, before any stage writes rows into those tables.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient
Partial Public Class mFrmSK5104
	Inherits System.Windows.Forms.Form
	
    ''*********************************************************************************
    '	機能		: 各品番DataTable定義（処理結果をセットするテーブル）
    '	返り値		: なし
    '	機能説明	: 
    '	備考		: 
    '*********************************************************************************
    Private Sub sub品番DataTable_Set()

        ' Clear removes rows but keeps columns, so calling this a second time on the same table
        ' would try to add column names that already exist, and DataColumnCollection.Add rejects
        ' that with DuplicateNameException.
        gdtb品番.Clear()

        '各IDの定義
        Dim key(2) As DataColumn

        With gdtb品番

            key(0) = .Columns.Add("部門", GetType(Integer))
            .Columns("部門").DefaultValue = 0
            key(1) = .Columns.Add("メーカー", GetType(Integer))
            .Columns("メーカー").DefaultValue = 0
            key(2) = .Columns.Add("品番", GetType(String))
            .Columns("品番").DefaultValue = ""

            .PrimaryKey = key

            ' The figure columns default to 0, so a row created with only its key values holds
            ' zeros rather than DBNull in every figure.
            .Columns.Add("順位", GetType(Decimal))
            .Columns("順位").DefaultValue = 0

            .Columns.Add("名前", GetType(String))
            .Columns("名前").DefaultValue = ""

            .Columns.Add("上代", GetType(Decimal))
            .Columns("上代").DefaultValue = 0

            .Columns.Add("仕入数", GetType(Decimal))
            .Columns("仕入数").DefaultValue = 0

            .Columns.Add("売上数", GetType(Decimal))
            .Columns("売上数").DefaultValue = 0

            .Columns.Add("在庫数", GetType(Decimal))
            .Columns("在庫数").DefaultValue = 0

            .Columns.Add("仕入返品数", GetType(Decimal))
            .Columns("仕入返品数").DefaultValue = 0

            .Columns.Add("下代率", GetType(Decimal))
            .Columns("下代率").DefaultValue = 0

            .Columns.Add("在庫日数", GetType(Decimal))
            .Columns("在庫日数").DefaultValue = 0

            .Columns.Add("売上ロス", GetType(Decimal))
            .Columns("売上ロス").DefaultValue = 0

            .Columns.Add("粗利率", GetType(Decimal))
            .Columns("粗利率").DefaultValue = 0

            .Columns.Add("仕入金額", GetType(Decimal))
            .Columns("仕入金額").DefaultValue = 0

            .Columns.Add("売上金額", GetType(Decimal))
            .Columns("売上金額").DefaultValue = 0

            .Columns.Add("粗利金額", GetType(Decimal))
            .Columns("粗利金額").DefaultValue = 0

            .Columns.Add("回転上代", GetType(Decimal))
            .Columns("回転上代").DefaultValue = 0

            .Columns.Add("回転点数", GetType(Decimal))
            .Columns("回転点数").DefaultValue = 0

            .Columns.Add("消化率", GetType(Decimal))
            .Columns("消化率").DefaultValue = 0


        End With

        ' Clone copies the columns, defaults and primary key but no rows, so the totals table has
        ' exactly the per-item layout, and each call replaces gdtb品番_Total with a new object.
        gdtb品番_Total = gdtb品番.Clone

        gdtb品番_Total.Clear()


    End Sub

    '*********************************************************************************
    '	機能		: 
    '	返り値		: なし
    '	機能説明	: 
    '	備考		: 
    '*********************************************************************************
    Private Sub sub色別DataTable_Set()

        ' Like the per-item table, this expects a table with no columns yet, because Clear leaves
        ' existing columns in place.
        gdtb色別.Clear()


        '各IDの定義
        Dim key(3) As DataColumn

        With gdtb色別

            key(0) = .Columns.Add("MAKER", GetType(Integer))
            .Columns("MAKER").DefaultValue = 0
            key(1) = .Columns.Add("HINBAN", GetType(String))
            .Columns("HINBAN").DefaultValue = ""
            key(2) = .Columns.Add("COLOR", GetType(Integer))
            .Columns("COLOR").DefaultValue = 0
            key(3) = .Columns.Add("SIZE", GetType(Integer))
            .Columns("SIZE").DefaultValue = 0

            .PrimaryKey = key


            ' The figures come in blocks TW, then 0W to 4W, each holding SIIRE, URIAGE, ZAIKO and
            ' WORK, except the 4W block, which has only three columns and no 4W_WORK.
            .Columns.Add("TW_SIIRE", GetType(Decimal))
            .Columns("TW_SIIRE").DefaultValue = 0
            .Columns.Add("TW_URIAGE", GetType(Decimal))
            .Columns("TW_URIAGE").DefaultValue = 0
            .Columns.Add("TW_ZAIKO", GetType(Decimal))
            .Columns("TW_ZAIKO").DefaultValue = 0
            .Columns.Add("TW_WORK", GetType(Decimal))
            .Columns("TW_WORK").DefaultValue = 0

            .Columns.Add("0W_SIIRE", GetType(Decimal))
            .Columns("0W_SIIRE").DefaultValue = 0
            .Columns.Add("0W_URIAGE", GetType(Decimal))
            .Columns("0W_URIAGE").DefaultValue = 0
            .Columns.Add("0W_ZAIKO", GetType(Decimal))
            .Columns("0W_ZAIKO").DefaultValue = 0
            .Columns.Add("0W_WORK", GetType(Decimal))
            .Columns("0W_WORK").DefaultValue = 0

            .Columns.Add("1W_SIIRE", GetType(Decimal))
            .Columns("1W_SIIRE").DefaultValue = 0
            .Columns.Add("1W_URIAGE", GetType(Decimal))
            .Columns("1W_URIAGE").DefaultValue = 0
            .Columns.Add("1W_ZAIKO", GetType(Decimal))
            .Columns("1W_ZAIKO").DefaultValue = 0
            .Columns.Add("1W_WORK", GetType(Decimal))
            .Columns("1W_WORK").DefaultValue = 0

            .Columns.Add("2W_SIIRE", GetType(Decimal))
            .Columns("2W_SIIRE").DefaultValue = 0
            .Columns.Add("2W_URIAGE", GetType(Decimal))
            .Columns("2W_URIAGE").DefaultValue = 0
            .Columns.Add("2W_ZAIKO", GetType(Decimal))
            .Columns("2W_ZAIKO").DefaultValue = 0
            .Columns.Add("2W_WORK", GetType(Decimal))
            .Columns("2W_WORK").DefaultValue = 0

            .Columns.Add("3W_SIIRE", GetType(Decimal))
            .Columns("3W_SIIRE").DefaultValue = 0
            .Columns.Add("3W_URIAGE", GetType(Decimal))
            .Columns("3W_URIAGE").DefaultValue = 0
            .Columns.Add("3W_ZAIKO", GetType(Decimal))
            .Columns("3W_ZAIKO").DefaultValue = 0
            .Columns.Add("3W_WORK", GetType(Decimal))
            .Columns("3W_WORK").DefaultValue = 0

            .Columns.Add("4W_SIIRE", GetType(Decimal))
            .Columns("4W_SIIRE").DefaultValue = 0
            .Columns.Add("4W_URIAGE", GetType(Decimal))
            .Columns("4W_URIAGE").DefaultValue = 0
            .Columns.Add("4W_ZAIKO", GetType(Decimal))
            .Columns("4W_ZAIKO").DefaultValue = 0


        End With


    End Sub

    '*********************************************************************************
    '	機能		: 各HINBAN DataTable定義（処理結果をセットするテーブル）
    '	返り値		: なし
    '	機能説明	: 
    '	備考		: 
    '*********************************************************************************
    Private Sub sub店別DataTable_Set()

        gdtb店別.Clear()

        '各IDの定義
        Dim key(4) As DataColumn

        With gdtb店別

            key(0) = .Columns.Add("MAKER", GetType(Integer))
            .Columns("MAKER").DefaultValue = 0
            key(1) = .Columns.Add("HINBAN", GetType(String))
            .Columns("HINBAN").DefaultValue = ""
            key(2) = .Columns.Add("COLOR", GetType(Integer))
            .Columns("COLOR").DefaultValue = 0
            key(3) = .Columns.Add("SIZE", GetType(Integer))
            .Columns("SIZE").DefaultValue = 0
            key(4) = .Columns.Add("TENPO", GetType(Integer))
            .Columns("TENPO").DefaultValue = 0

            .PrimaryKey = key

            .Columns.Add("SIIRE", GetType(Decimal))
            .Columns("SIIRE").DefaultValue = 0

            .Columns.Add("URIAGE", GetType(Decimal))
            .Columns("URIAGE").DefaultValue = 0

            .Columns.Add("ZAIKO", GetType(Decimal))
            .Columns("ZAIKO").DefaultValue = 0

        End With

    End Sub

    '*********************************************************************************
    '	機能		: 各HINBAN DataTable定義（処理結果をセットするテーブル）
    '	返り値		: なし
    '	機能説明	: 
    '	備考		: 
    '*********************************************************************************
    Private Sub subHINBANDataTable_Set()

        gdtbHINBAN.Clear()

        '各IDの定義
        Dim key(1) As DataColumn

        With gdtbHINBAN

            key(0) = .Columns.Add("MAKER", GetType(Integer))
            .Columns("MAKER").DefaultValue = 0
            key(1) = .Columns.Add("HINBAN", GetType(String))
            .Columns("HINBAN").DefaultValue = ""

            .PrimaryKey = key

            .Columns.Add("NAME", GetType(String))
            .Columns("NAME").DefaultValue = ""

            .Columns.Add("DKIN", GetType(Decimal))
            .Columns("DKIN").DefaultValue = 0

            .Columns.Add("UKIN", GetType(Decimal))
            .Columns("UKIN").DefaultValue = 0

            ' SSDATE and ESDATE are stored as Decimal, not DateTime, so comparisons and sorts on
            ' them are numeric.
            .Columns.Add("SSDATE", GetType(Decimal))
            .Columns("SSDATE").DefaultValue = 0

            .Columns.Add("ESDATE", GetType(Decimal))
            .Columns("ESDATE").DefaultValue = 0
        End With


    End Sub

    '-------------------------------------------------------------------------------
    '	機能		: メイン処理
    '	返り値		: なし
    '	機能説明	: 
    '	備考		: 
    '-------------------------------------------------------------------------------
    Private Function Fncデータ取得実行() As Boolean
        Dim mstrSort As String = ""
        Dim mdtwork As DataTable
        Dim dtbView As DataView
        Dim changeRow As DataRowView
        Dim mintCnt As Integer
        Dim drow As DataRow

        ' The return value also serves as a running success flag: each stage below runs only while
        ' it is still True, and a stage that fails leaves it False for every later gated stage.
        Fncデータ取得実行 = True

        With gFrmプリント範囲
            ' Element 0 is the bar maximum (18, the value the bar gets at the end) and element 1
            ' is the current position; cntsubFP_Disp(6) follows each bar change and
            ' cntsubFP_Disp(5) follows each message change.
            .CntFP.mcntFPintPbar(0) = 18
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = "データーの抽出中です。"
            .CntFP.cntsubFP_Disp(5)
            .CntFP.Refresh()

            '店舗データーの変換
            gintRbn1_Type = 0
            If .rbn1_1.Checked Then
                gintRbn1_Type = 1
            ElseIf .rbn1_2.Checked Then
                gintRbn1_Type = 2
            ElseIf .rbn1_3.Checked Then
                gintRbn1_Type = 3
            End If

            gintRbn2_Type = 0
            If .rbn2_1.Checked Then
                gintRbn2_Type = 1
            ElseIf .rbn2_2.Checked Then
                gintRbn2_Type = 2
            ElseIf .rbn2_3.Checked Then
                gintRbn2_Type = 3
            End If
            gintRbn3_Type = 0
            If .rbn3_1.Checked Then
                gintRbn3_Type = 1
            ElseIf .rbn3_2.Checked Then
                gintRbn3_Type = 2
            End If

            'ﾗﾝｸｻｲｽﾞ
            gintLANK = CInt(.txtレポートFrom.Text)

            ' The week start, fiscal start and closing day must be set before Fnc日付範囲取得 and
            ' Fnc年月範囲取得 run, and both the start and end date come from txt日付From, so the ranges
            ' are computed around that single date.
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            ' Replace removes the slashes so that the date text converts directly to an Integer.
            gobj日付管理.mintStartDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.mintEndDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            gintMainDate = CInt(Replace(.txt日付From.Text, "/", ""))


            ' Day mode uses the entered date as both bounds, while week and month mode take the
            ' bounds computed above; a type of 0 leaves gintS_Date and gintE_Date at their values
            ' from the previous run.
            Select Case gintRbn2_Type
                Case 1
                    '日モード
                    gintS_Date = CInt(Replace(.txt日付From.Text, "/", ""))
                    gintE_Date = CInt(Replace(.txt日付From.Text, "/", ""))
                Case 2
                    '週モード
                    gintS_Date = gobj日付管理.mintStart週日付
                    gintE_Date = gobj日付管理.mintEnd週日付
                Case 3
                    '月モード
                    gintS_Date = gobj日付管理.mintStart月日付
                    gintE_Date = gobj日付管理.mintEnd月日付
            End Select
            'レコードカウンタの初期化
            mdecRec_Cnt = 0


            'データセットのクリア
            gdtbMain.Clear()

            'データセットのクリア
            gdtbMain_Total.Clear()

            'データセットのクリア
            gdtbHINBAN.Clear()

            gdecTotal_Urkei = 0

            'データセットのクリア
            gdtbWORK.Clear()

            gdtb品番.Clear()

            gdtb品番_Total.Clear()

            gdtb色別.Clear()

            gdtb店別.Clear()

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 1
                .CntFP.cntsubFP_Disp(6)
                If FncTANAKAN_Data_Set() = False Then
                    Fncデータ取得実行 = False
                End If
            End If

            ' This conversion is not gated by the success flag: it runs whenever rbn1_3 is
            ' checked, and if it returns False every later gated stage is skipped.
            If .rbn1_3.Checked = True Then
                If FncGdtbWork_To_gdtbMain() = False Then
                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                If Fnc部門仕入売上_Get() = False Then
                    Fncデータ取得実行 = False
                End If
            End If


            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 4
                .CntFP.cntsubFP_Disp(6)
                If FncdtbMAIN_Syori() = False Then
                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 5
                .CntFP.cntsubFP_Disp(6)
                Fncデータ取得実行 = FncTANAKAN_Rebuild()
            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 6
                .CntFP.cntsubFP_Disp(6)
                If Fnc部門在庫_Get() = False Then

                    Fncデータ取得実行 = False
                End If
            End If

            ' The bar is set back to 3 here, the same position used for Fnc部門仕入売上_Get.
            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                If Fnc部門仕入売上_Get_店別() = False Then
                    Fncデータ取得実行 = False
                End If
            End If


            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 7
                .CntFP.cntsubFP_Disp(6)
                ' Fnc週売上_Get is called five times with the arguments 10 to 14, each call gated, so
                ' the first one that returns False stops the remaining calls.
                If Fnc週売上_Get(10) = False Then

                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 9
                .CntFP.cntsubFP_Disp(6)
                If Fnc週売上_Get(11) = False Then

                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 10
                .CntFP.cntsubFP_Disp(6)
                If Fnc週売上_Get(12) = False Then

                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 11
                .CntFP.cntsubFP_Disp(6)
                If Fnc週売上_Get(13) = False Then

                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 12
                .CntFP.cntsubFP_Disp(6)
                If Fnc週売上_Get(14) = False Then

                    Fncデータ取得実行 = False
                End If
            End If
            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 13
                .CntFP.cntsubFP_Disp(6)
                ' The results of Fnc色別在庫作成 and Fnc店別ソート作成 are not checked, so they cannot clear
                ' the success flag.
                Fnc色別在庫作成()
            End If
            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 13
                .CntFP.cntsubFP_Disp(6)
                Fnc店別ソート作成()
            End If
            ''★★
            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 14
                .CntFP.cntsubFP_Disp(6)
                If Fnc仕入取得() = False Then
                    Fncデータ取得実行 = False
                End If
            End If



            ''★★
            mdecRec_Cnt = gdtbMain.Rows.Count
            ' The row count is captured after all stages whether or not they succeeded; it drives
            ' the per-row loop, the totals step, the 品番 step and the final no-data check.
            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 15
                .CntFP.cntsubFP_Disp(6)
                If mdecRec_Cnt <> 0 Then
                    ' The loop runs by index up to a count captured beforehand, so
                    ' SubHINBAN_Data_GET receives each gdtbMain row once, in the table's current
                    ' order.
                    For mintCnt = 0 To CInt(mdecRec_Cnt) - 1
                        drow = gdtbMain.Rows(mintCnt)
                        SubHINBAN_Data_GET(drow)
                    Next
                End If

            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 16
                .CntFP.cntsubFP_Disp(6)
                If mdecRec_Cnt <> 0 Then
                    ' The totals are built before the reorder below, from rows in the order the
                    ' stages left them.
                    subgdtbmain_To_gdtbmain_Total()
                End If
            End If

            ' The reorder runs whenever rbn1_3 is checked, without the success flag. DESC applies
            ' only to Z_KOSU, and BUMON and the other measures sort ascending. For example, type 1
            ' yields "BUMON , U_URKEI , U_KOSU , Z_KOSU DESC  ,MAKER , HINBAN", which groups rows
            ' by department, then orders them by sales amount, then by count, with maker and item
            ' breaking the final ties.
            If .rbn1_3.Checked = True Then
                '順位の" MAKERBUMON "を付加
                If gintRbn3_Type = 1 Then  '売上金額
                    mstrSort = " BUMON , U_URKEI , U_KOSU , Z_KOSU DESC "
                ElseIf gintRbn3_Type = 2 Then  '客数
                    mstrSort = " BUMON , U_KOSU ,U_URKEI , Z_KOSU DESC "
                End If
                mstrSort = mstrSort & " ,MAKER , HINBAN "

                '並び替え データビューオブジェクトの生成

                dtbView = gdtbMain.DefaultView
                mdtwork = gdtbMain.Clone
                dtbView.Sort = mstrSort

                For Each changeRow In dtbView
                    mdtwork.ImportRow(changeRow.Row)
                Next


                '順序変更
                gdtbMain.Clear()
                gdtbMain = mdtwork

            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 17
                .CntFP.cntsubFP_Disp(6)
                If mdecRec_Cnt <> 0 Then
                    ' This runs after the reorder, so when rbn1_3 is checked it reads the rows in
                    ' sorted order.
                    subgdtbmain_To_gdtb品番()
                End If
            End If
        End With

        If Fncデータ取得実行 = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 18
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            gFrmプリント範囲.CntFP.Refresh()
            ' With rows present nothing more is done. With zero rows, message 15 is shown (if
            ' FncGET_MSG finds it), focus goes to the store field if it is enabled and otherwise
            ' to the date field, and the result becomes False so the caller skips the display.
            If mdecRec_Cnt <> 0 Then
            Else
                With gobjCommDB
                    '｢該当データがありません。｣のメッセージを返す
                    If .FncGET_MSG(15, 15) Then
                        '確認ダイアログ表示
                        MsgBox(.mstrMsg_1)
                        If gFrmプリント範囲.txt店舗From.Enabled Then
                            gFrmプリント範囲.txt店舗From.Focus()
                        Else
                            gFrmプリント範囲.txt日付From.Focus()
                        End If
                        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                    End If
                End With
                Fncデータ取得実行 = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Dispatches on the function-key code e. Settings opens FrmSK5104_設定 modally and then redraws
    ''' with cntsubFP_Disp(1). End copies glngIni担当者 from the print form back to the global and
    ''' closes both forms. Run calls sub表示実行 only when both the checks and the fetch return True.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        With gFrmプリント範囲
            ' The bar maximum is set to 20 and the bar cleared here, and Fncデータ取得実行 then sets the
            ' maximum to 18 when it starts.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case C_F設定
                    '設定
                    Dim FrmSK5104_設定 As New FrmSK5104_設定

                    FrmSK5104_設定.ShowDialog()

                    ' ShowDialog has already returned at this point, so this only drops the local
                    ' reference to the closed dialog.
                    FrmSK5104_設定 = Nothing

                    .CntFP.cntsubFP_Disp(1)

                Case C_F終了
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case C_F実行
                    '実行
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then
                            sub表示実行()
                        End If
                    End If

            End Select

        End With
        ' e is passed ByVal, so this assignment changes only the local copy.
        e = 0
    End Sub

    Private Function fnc実行条件チェック() As Boolean
        Dim mblnRet As Boolean = True

        With gFrmプリント範囲
            '全部チェックしてから表示ます
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                .CntFP.cntsubFP_Disp(5)
                Return False

            End If

            '項目名称の個々チェック
            If FncTENPO_選択_Check() Then
                If FncBUMON_選択_Check() Then
                    If Fnc順位_input_Check() Then
                    Else
                        mblnRet = False
                    End If
                Else
                    mblnRet = False
                End If
            Else
                mblnRet = False
            End If

        End With

        Return mblnRet

    End Function


    Private Function FncTENPO_選択_Check() As Boolean
        Dim intI As Integer
        Dim intSetcount As Integer
        Dim intGSetcount As Integer

        Dim mintTENPO_Max As Integer
        Dim mblnRet As Boolean = True

        ' Only the first mintTENPO_Max store entries are counted, while the group loop below
        ' covers the whole length of the group array.
        mintTENPO_Max = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        ' A flag value of 1 skips all store checks and the function returns True.
        If gudt項目Data(C_店舗).mintFlag = 1 Then
            '対象は無し
        Else
            intSetcount = 0
            intGSetcount = 0

            For intI = 0 To mintTENPO_Max - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                    intSetcount = intSetcount + 1
                End If
            Next

            ' For example, 3 stores with 2 groups selected fails with the group message, while 3
            ' stores with 0 or 1 groups passes.
            If intSetcount = 0 Then
                MsgBox("店舗が選択されていません。")
                gFrmプリント範囲.Sub店舗自由選択()
                mblnRet = False
            Else
                For intI = 0 To gFrmプリント範囲.gFrm店舗選択.mudtGROUP_SET.Length - 1
                    If gFrmプリント範囲.gFrm店舗選択.mudtGROUP_SET(intI).blnGSEL = True Then
                        intGSetcount = intGSetcount + 1
                    End If
                Next

                If intGSetcount > 1 Then
                    MsgBox("店舗グループは一つだけです。")
                    gFrmプリント範囲.Sub店舗自由選択()
                    mblnRet = False
                End If
            End If


        End If

        Return mblnRet

    End Function
    Private Function FncBUMON_選択_Check() As Boolean
        Dim intI As Integer
        Dim mintBUMON_Max As Integer
        Dim intSetcount As Integer
        Dim mblnRet As Boolean = True

        mintBUMON_Max = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        If gudt項目Data(C_部門).mintFlag = 1 Then
            '対象は無し
        Else
            intSetcount = 0
            For intI = 0 To mintBUMON_Max - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                    intSetcount = intSetcount + 1
                End If
            Next

            If intSetcount = 0 Then
                MsgBox("部門が選択されていません。")
                gFrmプリント範囲.Sub部門自由選択()
                mblnRet = False
            Else
                ' gintBUMON_Co is updated only when at least one department is selected; a failure
                ' or the flag-1 path leaves its previous value.
                gintBUMON_Co = intSetcount
            End If
        End If

        Return mblnRet

    End Function
    Private Function Fnc順位_input_Check() As Boolean
        Dim mblnRet As Boolean = True

        '入力チェック
        If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 Then
            MsgBox("順位が入力されていません。")
            gFrmプリント範囲.txtレポートFrom.SelectAll()
            gFrmプリント範囲.txtレポートFrom.Focus()
            mblnRet = False
        End If

        Return mblnRet

    End Function



End Class
