' Copies the range and selection choices from the print-range form and its selection sub-forms
' into the filter parameters of the shared aggregation-detail form gFrm集計明細. For store, department
' and season, gudt項目Data decides the source. Flag 10 or 11 takes the ticked list from a selection
' form through one of the _範囲_To_集計 helpers. Any other non-zero flag takes a From/To pair from
' text boxes, and a From of 0 with To at the top value sets no range. The two _共通項目作成 routines
' differ only in that the first also handles product number and the date range. XmlData is a
' structure of string fields, one per named screen item.
Partial Public Class mFrmSK5104
    Inherits System.Windows.Forms.Form

    Private Sub sub集計明細_共通項目作成_1()

        ' Works on the global aggregation-detail form through this local alias; setting it to
        ' Nothing at the end drops only the alias, not gFrm集計明細 itself.
        Dim objForm As Frm集計明細.mFrm集計明細 = gFrm集計明細

        '店舗(コード) 
        If gudt項目Data(C_店舗).mintFlag <> 0 Then       '項目にある？、XML出力のときのみ必要

            ' When the configured processing store is 99999, the store range comes from the
            ' print-range form. Any other value pins slot 3 to that one store, with From and To
            ' both equal to it.
            If gintIni処理店舗 = 99999 Then
                ' Flags 10 and 11 take the ticked stores from the store selection form instead of
                ' the From/To text boxes.
                If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then   '固定項目
                    '左辺にある項目

                    '2012/02/09 店舗選択へ変更 start---------------------------------------------
                    Call sub店舗_範囲_To_集計()

                Else
                    ' CLng raises an exception on non-numeric text. A From of 0 with a To of 99999
                    ' or more clears the Where flag. For example, From 0 and To 99999 gives no
                    ' filter, while From 0 and To 500 gives the range 0 to 500.
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        objForm.gPara基本(3).blnWhereFlag = False  'Where
                    Else
                        objForm.gPara基本(3).blnWhereFlag = True  'Where

                        ' The box text is converted implicitly into the numeric lngFrom and lngTo
                        ' fields.
                        objForm.gPara基本(3).lngFrom = gFrmプリント範囲.txt店舗From.Text
                        objForm.gPara基本(3).lngTo = gFrmプリント範囲.txt店舗To.Text
                    End If

                    '2012/02/09 店舗選択へ変更 end----------------------------------------------------

                End If
            Else
                objForm.gPara基本(3).blnWhereFlag = True  'Where
                objForm.gPara基本(3).lngFrom = gintIni処理店舗
                objForm.gPara基本(3).lngTo = gintIni処理店舗

            End If
        End If

        '部門(コード)
        If gudt項目Data(C_部門).mintFlag <> 0 Then '項目にある？、XML出力のときのみ必要
            ' Department follows the store pattern on parameter slot 6, with 9999 as its top
            ' value.
            If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then '固定項目
                Call sub部門_範囲_To_集計()
            Else
                ' When the range is full, slot 6 is not written at all, so whatever Where flag it
                ' already holds is kept.
                If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                Else
                    objForm.gPara基本(6).blnWhereFlag = True  'Where
                    ' ToTxtFlag 1 uses both boxes; any other value copies the From box into To,
                    ' giving a single-code range, e.g. From 12 yields 12 to 12.
                    If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                        objForm.gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
                        objForm.gPara基本(6).lngTo = gFrmプリント範囲.txt部門To.Text
                    Else
                        objForm.gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
                        objForm.gPara基本(6).lngTo = gFrmプリント範囲.txt部門From.Text
                    End If
                End If
            End If

        End If

        ' Product number is matched only when its flag is exactly 1. Its range goes into the
        ' gstrHINBAN string fields rather than into lngFrom and lngTo.
        If gudt項目Data(C_品番).mintFlag = 1 Then  'コードのとき
            ' This is a string comparison: an empty From together with a To that sorts at or after
            ' the run of z's counts as the full range and sets nothing.
            If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
            Else
                objForm.gPara基本(26).blnWhereFlag = True  'Where
                If gudt項目Data(C_品番).mintToTxtFlag = 1 Then
                    objForm.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    objForm.gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                Else
                    objForm.gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    objForm.gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                End If

            End If

        End If

        '2012/02/24 EXCELマクロでパラメータとしてDWH出力するため追加(変数はバインド変数換えして帳票項目に反映) start
        '季節(コード) 
        If gudt項目Data(C_季節).mintFlag <> 0 Then '項目にある？、XML出力のときのみ必要
            ' Season uses the same rules as department, on slot 29 with 999 as its top value.
            If gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11 Then '固定項目
                Call sub季節_範囲_To_集計()
            Else
                If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                Else
                    objForm.gPara基本(29).blnWhereFlag = True  'Where
                    If gudt項目Data(C_季節).mintToTxtFlag = 1 Then
                        objForm.gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
                        objForm.gPara基本(29).lngTo = gFrmプリント範囲.txt季節To.Text
                    Else
                        objForm.gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
                        objForm.gPara基本(29).lngTo = gFrmプリント範囲.txt季節From.Text
                    End If
                End If

            End If

        End If
        '2012/02/24 EXCELマクロでパラメータとしてDWH出力するため追加(変数はバインド変数換えして帳票項目に反映) end


        '年月日接続 2012/04/11
        If gudt項目Data(C_年月日).mintFlag = 1 Then  ' 接続項目含む
            ' Slashes are removed before conversion, so "12/34" becomes 1234. A From of 0 with a
            ' To of 999 or more sets nothing; otherwise the converted numbers go into slot 35.
            If CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", "")) = 0 And CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", "")) >= 999 Then
            Else
                objForm.gPara基本(35).blnWhereFlag = True  'Where
                objForm.gPara基本(35).lngFrom = CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", ""))
                objForm.gPara基本(35).lngTo = CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", ""))
            End If
        End If

        objForm = Nothing

    End Sub

    Private Sub sub集計明細_共通項目作成_2()

        Dim objForm As Frm集計明細.mFrm集計明細 = gFrm集計明細

        '店舗(コード) 
        If gudt項目Data(C_店舗).mintFlag <> 0 Then       '項目にある？、XML出力のときのみ必要

            ' Same store, department and season logic as _共通項目作成_1; this routine has no
            ' product-number or date handling.
            If gintIni処理店舗 = 99999 Then
                If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then   '固定項目
                    '左辺にある項目

                    '2012/02/09 店舗選択へ変更 start---------------------------------------------
                    Call sub店舗_範囲_To_集計()

                Else
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        objForm.gPara基本(3).blnWhereFlag = False  'Where
                    Else
                        objForm.gPara基本(3).blnWhereFlag = True  'Where

                        objForm.gPara基本(3).lngFrom = gFrmプリント範囲.txt店舗From.Text
                        objForm.gPara基本(3).lngTo = gFrmプリント範囲.txt店舗To.Text
                    End If

                    '2012/02/09 店舗選択へ変更 end----------------------------------------------------

                End If
            Else
                objForm.gPara基本(3).blnWhereFlag = True  'Where
                objForm.gPara基本(3).lngFrom = gintIni処理店舗
                objForm.gPara基本(3).lngTo = gintIni処理店舗

            End If
        End If

        '部門(コード)
        If gudt項目Data(C_部門).mintFlag <> 0 Then '項目にある？、XML出力のときのみ必要
            If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then '固定項目
                Call sub部門_範囲_To_集計()
            Else
                If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                Else
                    objForm.gPara基本(6).blnWhereFlag = True  'Where
                    If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                        objForm.gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
                        objForm.gPara基本(6).lngTo = gFrmプリント範囲.txt部門To.Text
                    Else
                        objForm.gPara基本(6).lngFrom = gFrmプリント範囲.txt部門From.Text
                        objForm.gPara基本(6).lngTo = gFrmプリント範囲.txt部門From.Text
                    End If
                End If
            End If

        End If

        '2012/02/24 EXCELマクロでパラメータとしてDWH出力するため追加(変数はバインド変数換えして帳票項目に反映) start
        '季節(コード) 
        If gudt項目Data(C_季節).mintFlag <> 0 Then '項目にある？、XML出力のときのみ必要
            If gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11 Then '固定項目
                Call sub季節_範囲_To_集計()
            Else
                If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                Else
                    objForm.gPara基本(29).blnWhereFlag = True  'Where
                    If gudt項目Data(C_季節).mintToTxtFlag = 1 Then
                        objForm.gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
                        objForm.gPara基本(29).lngTo = gFrmプリント範囲.txt季節To.Text
                    Else
                        objForm.gPara基本(29).lngFrom = gFrmプリント範囲.txt季節From.Text
                        objForm.gPara基本(29).lngTo = gFrmプリント範囲.txt季節From.Text
                    End If
                End If

            End If

        End If
        '2012/02/24 EXCELマクロでパラメータとしてDWH出力するため追加(変数はバインド変数換えして帳票項目に反映) end

        objForm = Nothing

    End Sub

    '******************************************************************
    '       処理名称: 店舗_範囲_To_集計
    '       処理説明:  
    '
    '****************************************************************** 
    Private Sub sub店舗_範囲_To_集計()

        Dim i As Integer
        Dim j As Integer

        Dim intMaxRow As Integer = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        Dim objForm As Frm集計明細.mFrm集計明細 = gFrm集計明細

        ' j holds the index of the last copied entry; it starts at -1 so that the first match
        ' lands at index 0.
        j = -1
        ' Set before the loop, so the Where flag and mblnTenpoFree stay on even when no store is
        ' ticked.
        objForm.gPara基本(3).blnWhereFlag = True

        ' ReDim to -1 leaves an empty array, so codes from any earlier run are dropped before
        ' copying.
        ReDim objForm.mudtTENPO_SET(-1)
        objForm.mintTENPO_Free_MAX = 0
        objForm.mblnTenpoFree = True

        ' Each ticked row grows the target by one with ReDim Preserve and copies its code. For
        ' example, ticks on rows 0 and 2 of three rows give two codes and mintTENPO_Free_MAX 2.
        For i = 0 To intMaxRow - 1
            If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then
                j = j + 1

                ' Kept one above j, so it equals the number of codes copied; with nothing ticked
                ' it stays 0.
                objForm.mintTENPO_Free_MAX = j + 1
                ReDim Preserve objForm.mudtTENPO_SET(j)
                objForm.mudtTENPO_SET(j) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).intCd
            End If
        Next i
        objForm = Nothing

    End Sub

    '******************************************************************
    '       処理名称: 部門_範囲_To_集計
    '       処理説明:  
    '
    '****************************************************************** 
    Private Sub sub部門_範囲_To_集計()

        Dim i As Integer
        Dim j As Integer

        Dim intMaxRow As Integer = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
        Dim objForm As Frm集計明細.mFrm集計明細 = gFrm集計明細

        j = -1
        ' Department version of the store routine: slot 6 and mudtBUMON_SET, with the same
        ' empty-then-append steps.
        objForm.gPara基本(6).blnWhereFlag = True

        ReDim objForm.mudtBUMON_SET(-1)
        objForm.mintBUMON_Free_MAX = 0
        objForm.mblnBumonFree = True

        ' Only the first mintBumon_Max rows of the selection form are read.
        For i = 0 To intMaxRow - 1
            If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).blnBSEL = True Then
                j = j + 1

                objForm.mintBUMON_Free_MAX = j + 1
                ReDim Preserve objForm.mudtBUMON_SET(j)
                objForm.mudtBUMON_SET(j) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).intCd
            End If
        Next i
        objForm = Nothing

    End Sub

    Private Sub sub仕入先_範囲_To_集計()

        Dim i As Integer
        Dim j As Integer

        Dim intMaxRow As Integer = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
        Dim objForm As Frm集計明細.mFrm集計明細 = gFrm集計明細

        j = -1
        ' Supplier version of the same routine: slot 7 and mudtSIIRE_SET, reading blnSEL flags.
        objForm.gPara基本(7).blnWhereFlag = True

        ReDim objForm.mudtSIIRE_SET(-1)
        objForm.mintSIIRE_Free_MAX = 0
        objForm.mblnSiireFree = True

        For i = 0 To intMaxRow - 1
            If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).blnSEL = True Then
                j = j + 1

                objForm.mintSIIRE_Free_MAX = j + 1
                ReDim Preserve objForm.mudtSIIRE_SET(j)
                objForm.mudtSIIRE_SET(j) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).intCd
            End If
        Next i
        objForm = Nothing

    End Sub

    Private Sub subメーカー_範囲_To_集計()

        Dim i As Integer
        Dim j As Integer

        Dim intMaxRow As Integer = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
        Dim objForm As Frm集計明細.mFrm集計明細 = gFrm集計明細

        j = -1
        ' Maker version of the same routine: slot 8 and mudtMAKER_SET.
        objForm.gPara基本(8).blnWhereFlag = True

        ReDim objForm.mudtMAKER_SET(-1)
        objForm.mintMAKER_Free_MAX = 0
        objForm.mblnMakerFree = True

        For i = 0 To intMaxRow - 1
            If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).blnSEL = True Then
                j = j + 1

                objForm.mintMAKER_Free_MAX = j + 1
                ReDim Preserve objForm.mudtMAKER_SET(j)
                objForm.mudtMAKER_SET(j) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).intCd
            End If
        Next i
        objForm = Nothing

    End Sub

    '2012/02/24 EXCELマクロでパラメータとしてDWH出力するため追加(変数はバインド変数換えして帳票項目に反映) start
    '******************************************************************
    '       処理名称: 季節_範囲_To_集計
    '       処理説明:  
    '
    '****************************************************************** 
    Private Sub sub季節_範囲_To_集計()

        Dim i As Integer
        Dim j As Integer

        Dim intMaxRow As Integer = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        Dim objForm As Frm集計明細.mFrm集計明細 = gFrm集計明細

        j = -1
        ' Season version, on slot 29 and mudtKISETU_SET; both _共通項目作成 routines call it when the
        ' season flag is 10 or 11.
        objForm.gPara基本(29).blnWhereFlag = True

        ReDim objForm.mudtKISETU_SET(-1)
        objForm.mintKISETU_Free_MAX = 0
        objForm.mblnKisetuFree = True

        For i = 0 To intMaxRow - 1
            If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).blnSEL = True Then
                j = j + 1

                objForm.mintKISETU_Free_MAX = j + 1
                ReDim Preserve objForm.mudtKISETU_SET(j)
                objForm.mudtKISETU_SET(j) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).intCd
            End If
        Next i
        objForm = Nothing

    End Sub
    '2012/02/24 EXCELマクロでパラメータとしてDWH出力するため追加(変数はバインド変数換えして帳票項目に反映) end

#Region "SK5104 XMLファイルクラス"

    ''' <summary>
    ''' Each field is a plain string covering an item from the name and title, through the ranges,
    ''' check boxes and radio buttons, to the report headers and the printer.
    ''' </summary>
    Public Structure XmlData

        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String


    End Structure

#End Region ' SK5104 XMLファイルクラス

End Class
