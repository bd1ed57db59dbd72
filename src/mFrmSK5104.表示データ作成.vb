' Turns aggregated sales, purchase and stock rows into grid rows with derived ratios, reorders the
' colour and store tables by sorting through their default views, and makes sure gdtbMain holds
' one row per key found in gdtbWORK. subgdtbmain_To_gdtb品番 reads gdtbMain_Total and gdtbMain and
' writes gdtb品番_Total and gdtb品番. Both output tables are cleared first. The rest handles the
' print-range form's shown, initial-focus and lost-focus events.
Imports System.Data.SqlTypes

Partial Public Class mFrmSK5104
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Adds each listed numeric column of RowMain into the same column of RowTotal. For example,
	''' S_KOSU of 10 plus 3 gives 13. Every listed column in both rows must convert with CDec, so a
	''' DBNull value raises an error.
	''' </summary>
	Private Sub subTotal_UpDate(ByRef RowTotal As DataRow, ByVal RowMain As DataRow)
		RowTotal("S_KOSU") = CDec(RowTotal("S_KOSU")) + CDec(RowMain("S_KOSU"))
		RowTotal("SH_KOSU") = CDec(RowTotal("SH_KOSU")) + CDec(RowMain("SH_KOSU"))
		RowTotal("S_DKEI") = CDec(RowTotal("S_DKEI")) + CDec(RowMain("S_DKEI"))
		RowTotal("S_UKEI") = CDec(RowTotal("S_UKEI")) + CDec(RowMain("S_UKEI"))
		RowTotal("U_KOSU") = CDec(RowTotal("U_KOSU")) + CDec(RowMain("U_KOSU"))
		RowTotal("U_DKEI") = CDec(RowTotal("U_DKEI")) + CDec(RowMain("U_DKEI"))
		RowTotal("U_UKEI") = CDec(RowTotal("U_UKEI")) + CDec(RowMain("U_UKEI"))
		RowTotal("U_URKEI") = CDec(RowTotal("U_URKEI")) + CDec(RowMain("U_URKEI"))
		RowTotal("U_UNEBIK") = CDec(RowTotal("U_UNEBIK")) + CDec(RowMain("U_UNEBIK"))
		RowTotal("Z_KOSU") = CDec(RowTotal("Z_KOSU")) + CDec(RowMain("Z_KOSU"))
		RowTotal("Z_UKEI") = CDec(RowTotal("Z_UKEI")) + CDec(RowMain("Z_UKEI"))
		RowTotal("Z0_KOSU") = CDec(RowTotal("Z0_KOSU")) + CDec(RowMain("Z0_KOSU"))
		RowTotal("Z0_UKEI") = CDec(RowTotal("Z0_UKEI")) + CDec(RowMain("Z0_UKEI"))
		RowTotal("Z1_KOSU") = CDec(RowTotal("Z1_KOSU")) + CDec(RowMain("Z1_KOSU"))
		RowTotal("Z1_UKEI") = CDec(RowTotal("Z1_UKEI")) + CDec(RowMain("Z1_UKEI"))
		RowTotal("4W_KOSU") = CDec(RowTotal("4W_KOSU")) + CDec(RowMain("4W_KOSU"))
		RowTotal("4W_URKEI") = CDec(RowTotal("4W_URKEI")) + CDec(RowMain("4W_URKEI"))
		RowTotal("3W_KOSU") = CDec(RowTotal("3W_KOSU")) + CDec(RowMain("3W_KOSU"))
		RowTotal("3W_URKEI") = CDec(RowTotal("3W_URKEI")) + CDec(RowMain("3W_URKEI"))
		RowTotal("2W_KOSU") = CDec(RowTotal("2W_KOSU")) + CDec(RowMain("2W_KOSU"))
		RowTotal("2W_URKEI") = CDec(RowTotal("2W_URKEI")) + CDec(RowMain("2W_URKEI"))
		RowTotal("1W_KOSU") = CDec(RowTotal("1W_KOSU")) + CDec(RowMain("1W_KOSU"))
		RowTotal("1W_URKEI") = CDec(RowTotal("1W_URKEI")) + CDec(RowMain("1W_URKEI"))
		RowTotal("0W_KOSU") = CDec(RowTotal("0W_KOSU")) + CDec(RowMain("0W_KOSU"))
		RowTotal("0W_URKEI") = CDec(RowTotal("0W_URKEI")) + CDec(RowMain("0W_URKEI"))
		RowTotal("HW_KOSU") = CDec(RowTotal("HW_KOSU")) + CDec(RowMain("HW_KOSU"))
		RowTotal("HW_URKEI") = CDec(RowTotal("HW_URKEI")) + CDec(RowMain("HW_URKEI"))
		RowTotal("AU_KOSU") = CDec(RowTotal("AU_KOSU")) + CDec(RowMain("AU_KOSU"))
		RowTotal("AU_UKEI") = CDec(RowTotal("AU_UKEI")) + CDec(RowMain("AU_UKEI"))
		RowTotal("AS_KOSU") = CDec(RowTotal("AS_KOSU")) + CDec(RowMain("AS_KOSU"))
		RowTotal("AS_UKEI") = CDec(RowTotal("AS_UKEI")) + CDec(RowMain("AS_UKEI"))
		RowTotal("UKIN") = CDec(RowTotal("UKIN")) + CDec(RowMain("UKIN"))
		RowTotal("DKIN") = CDec(RowTotal("DKIN")) + CDec(RowMain("DKIN"))
	End Sub

	Private Sub subgdtbmain_To_gdtb品番()
		Dim Datei As Integer
		Dim RowMain As DataRow
		Dim RowAdd As DataRow
		Dim dt過日 As Date
		Dim dt基準日 As Date

		' Clearing both outputs first keeps repeated calls from stacking duplicate rows.
		gdtb品番.Clear()
		gdtb品番_Total.Clear()
		' The summary row comes from the first row of gdtbMain_Total, so that table must hold at
		' least one row.
		RowMain = gdtbMain_Total.Rows(0)

		RowAdd = gdtb品番_Total.NewRow()
		RowAdd("名前") = gFrmプリント範囲.lbl部門NmFrom.Text
		RowAdd("仕入数") = CDec(RowMain("S_KOSU"))
		RowAdd("売上数") = CDec(RowMain("U_KOSU"))
		RowAdd("在庫数") = CDec(RowMain("Z_KOSU"))
		RowAdd("仕入返品数") = CDec(RowMain("SH_KOSU"))
		' The cost ratio is DKIN / UKIN * 100, rounded to a whole number by "#0", so 600 / 1000
		' gives 60. It is 0 when either value is below 1, which also avoids dividing by zero.
		If CDec(RowMain("UKIN")) < 1 Or CDec(RowMain("DKIN")) < 1 Then
			RowAdd("下代率") = 0
		Else
			RowAdd("下代率") = CDec(Format(CDec(RowMain("DKIN")) / CDec(RowMain("UKIN")) * 100, "#0"))
		End If
		' The summary row has no stock-days figure, so it is fixed at 0.
		RowAdd("在庫日数") = 0
		' The loss rate is U_UNEBIK / U_UKEI * 100, rounded to a whole number, so 50 / 1000 gives
		' 5. It is 0 unless both values are positive.
		If CInt(RowMain("U_UKEI")) <= 0 Or CInt(RowMain("U_UNEBIK")) <= 0 Then
			RowAdd("売上ロス") = 0
		Else
			RowAdd("売上ロス") = CDec(Format((CInt(RowMain("U_UNEBIK")) / CInt(RowMain("U_UKEI"))) * 100, "#0"))
		End If
		' The gross margin rate is (U_URKEI - U_DKEI) / U_URKEI * 100 to one decimal, so 1000 and
		' 700 give 30.0. It is 0 unless both values are positive.
		If CInt(RowMain("U_URKEI")) <= 0 Or CInt(RowMain("U_DKEI")) <= 0 Then
			RowAdd("粗利率") = 0
		Else
			RowAdd("粗利率") = CDec(Format(((CInt(RowMain("U_URKEI")) - CInt(RowMain("U_DKEI"))) / CInt(RowMain("U_URKEI"))) * 100, "#0.0"))
		End If
		RowAdd("仕入金額") = CDec(RowMain("S_UKEI"))
		RowAdd("売上金額") = CDec(RowMain("U_URKEI"))
		RowAdd("粗利金額") = CDec(RowMain("U_URKEI")) - CDec(RowMain("U_DKEI"))
		' Turnover is Z_KOSU / U_KOSU, scaled by gintRbn2_Type. Type 1 leaves it unscaled, type 2
		' multiplies by 7, and type 3 multiplies by the seventh and eighth digits of gintE_Date.
		' For example, 20 / 10 with type 2 gives 14.0. Any other type leaves the column unset.
		If CInt(RowMain("U_KOSU")) <= 0 Or CInt(RowMain("Z_KOSU")) <= 0 Then
			RowAdd("回転点数") = 0
		Else
			Select Case gintRbn2_Type
				Case 1
					RowAdd("回転点数") = CDec(Format(CInt(RowMain("Z_KOSU")) / CInt(RowMain("U_KOSU")), "#0.0"))
				Case 2
					RowAdd("回転点数") = CDec(Format(CInt(RowMain("Z_KOSU")) / CInt(RowMain("U_KOSU")) * 7, "#0.0"))
				Case 3
					RowAdd("回転点数") = CDec(Format(CInt(RowMain("Z_KOSU")) / CInt(RowMain("U_KOSU")) * CDec(Mid(gintE_Date.ToString, 7, 2)), "#0.0"))
			End Select
		End If
		' Sell-through is (S_KOSU - Z_KOSU) / S_KOSU * 100 to one decimal, so 100 bought with 25
		' in stock gives 75.0. It is 0 when nothing was bought or stock is not below purchases.
		If CInt(RowMain("S_KOSU")) <= 0 Or CInt(RowMain("S_KOSU")) - CInt(RowMain("Z_KOSU")) <= 0 Then
			RowAdd("消化率") = 0
		Else
			RowAdd("消化率") = CDec(Format(((CInt(RowMain("S_KOSU")) - CInt(RowMain("Z_KOSU"))) / CInt(RowMain("S_KOSU"))) * 100, "#0.0"))
		End If
		gdtb品番_Total.Rows.Add(RowAdd)
		' Each gdtbMain row gets the same formulas as the summary row. Here the cost, loss and
		' margin rates are kept to two decimals.
		For Datei = 0 To gdtbMain.Rows.Count - 1
			RowMain = gdtbMain.Rows(Datei)
			RowAdd = gdtb品番.NewRow()
			RowAdd("部門") = CInt(RowMain("BUMON"))
			RowAdd("メーカー") = CInt(RowMain("MAKER"))
			RowAdd("品番") = CStr(RowMain("HINBAN"))
			RowAdd("順位") = CInt(RowMain("U_LANK"))
			RowAdd("名前") = CStr(RowMain("NAME"))
			RowAdd("上代") = CDec(RowMain("UKIN"))
			RowAdd("仕入数") = CDec(RowMain("S_KOSU"))
			RowAdd("売上数") = CDec(RowMain("U_KOSU"))
			RowAdd("在庫数") = CDec(RowMain("Z_KOSU"))
			RowAdd("仕入返品数") = CDec(RowMain("SH_KOSU"))
			If CDec(RowMain("UKIN")) < 1 Or CDec(RowMain("DKIN")) < 1 Then
				RowAdd("下代率") = 0
			Else
				RowAdd("下代率") = CDec(Format(CDec(RowMain("DKIN")) / CDec(RowMain("UKIN")) * 100, "0.00"))
			End If
			' An SSDATE of 0 yields 0 stock days.
			If CInt(RowMain("SSDATE")) = 0 Then
				RowAdd("在庫日数") = 0
			Else
				' SSDATE is formatted as "0000/00/00" and parsed, as is the From date with its
				' slashes removed. The absolute day difference plus 1 makes the same day count as
				' 1, and a date ten days away count as 11.
				dt過日 = CDate(Format(CInt(RowMain("SSDATE")), "0000/00/00"))
				dt基準日 = CDate(Format((CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))), "0000/00/00"))
				RowAdd("在庫日数") = Math.Abs(DateDiff(DateInterval.DayOfYear, dt過日, dt基準日, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) + 1

			End If
			If CInt(RowMain("U_UKEI")) <= 0 Or CInt(RowMain("U_UNEBIK")) <= 0 Then
				RowAdd("売上ロス") = 0
			Else
				RowAdd("売上ロス") = CDec(Format((CInt(RowMain("U_UNEBIK")) / CInt(RowMain("U_UKEI"))) * 100, "#0.00"))
			End If
			If CInt(RowMain("U_URKEI")) <= 0 Or CInt(RowMain("U_DKEI")) <= 0 Then
				RowAdd("粗利率") = 0
			Else
				RowAdd("粗利率") = CDec(Format(((CInt(RowMain("U_URKEI")) - CInt(RowMain("U_DKEI"))) / CInt(RowMain("U_URKEI"))) * 100, "#0.00"))
			End If
			RowAdd("仕入金額") = CDec(RowMain("S_UKEI"))
			RowAdd("売上金額") = CDec(RowMain("U_URKEI"))
			RowAdd("粗利金額") = CDec(RowMain("U_URKEI")) - CDec(RowMain("U_DKEI"))
			If CInt(RowMain("U_KOSU")) <= 0 Or CInt(RowMain("Z_KOSU")) <= 0 Then
				RowAdd("回転点数") = 0
			Else
				Select Case gintRbn2_Type
					Case 1
						RowAdd("回転点数") = CDec(Format(CInt(RowMain("Z_KOSU")) / CInt(RowMain("U_KOSU")), "#0.0"))
					Case 2
						RowAdd("回転点数") = CDec(Format(CInt(RowMain("Z_KOSU")) / CInt(RowMain("U_KOSU")) * 7, "#0.0"))
					Case 3
						RowAdd("回転点数") = CDec(Format(CInt(RowMain("Z_KOSU")) / CInt(RowMain("U_KOSU")) * CDec(Mid(gintE_Date.ToString, 7, 2)), "#0.0"))
				End Select
			End If
			If CInt(RowMain("S_KOSU")) <= 0 Or CInt(RowMain("S_KOSU")) - CInt(RowMain("Z_KOSU")) <= 0 Then
				RowAdd("消化率") = 0
			Else
				RowAdd("消化率") = CDec(Format(((CInt(RowMain("S_KOSU")) - CInt(RowMain("Z_KOSU"))) / CInt(RowMain("S_KOSU"))) * 100, "#0.0"))
			End If
			gdtb品番.Rows.Add(RowAdd)
		Next
	End Sub

	''' <summary>
	''' The week-by-week stock cascades, with each week equal to the previous week's stock minus
	''' that week's WORK. So 0W_ZAIKO 50 with 0W_WORK 5 gives 1W 45, and 1W_WORK 10 then gives 2W
	''' 35. The lines must run in this order, because each one reads the value written just before
	''' it.
	''' </summary>
	Private Sub Fnc色別在庫作成()
		Dim intIX As Integer
		Dim Row As DataRow
		Dim gdtb色別_Wk As DataTable
		Dim dtbView As DataView
		Dim Drv As DataRowView

		For intIX = 0 To gdtb色別.Rows.Count() - 1
			Row = gdtb色別.Rows(intIX)
			Row("1W_ZAIKO") = CDec(Row("0W_ZAIKO")) - CDec(Row("0W_WORK"))
			Row("2W_ZAIKO") = CDec(Row("1W_ZAIKO")) - CDec(Row("1W_WORK"))
			Row("3W_ZAIKO") = CDec(Row("2W_ZAIKO")) - CDec(Row("2W_WORK"))
			Row("4W_ZAIKO") = CDec(Row("3W_ZAIKO")) - CDec(Row("3W_WORK"))
		Next
		' Clone copies only the schema. Importing rows in view order therefore gives a table whose
		' physical order is the sorted order.
		dtbView = gdtb色別.DefaultView
		gdtb色別_Wk = gdtb色別.Clone
		dtbView.Sort = " MAKER , HINBAN , COLOR , SIZE "

		For Each Drv In dtbView
			gdtb色別_Wk.ImportRow(Drv.Row)
		Next
		' Clear empties the old table before the field is pointed at the sorted copy, so any other
		' reference to the old table sees it empty.
		gdtb色別.Clear()
		gdtb色別 = gdtb色別_Wk
	End Sub

	''' <summary>
	''' Reorders gdtb店別 in the same way as the colour table, with TENPO added as the last sort key.
	''' </summary>
	Private Sub Fnc店別ソート作成()
		Dim gdtb店別_Wk As DataTable
		Dim dtbView As DataView
		Dim Drv As DataRowView

		dtbView = gdtb店別.DefaultView
		gdtb店別_Wk = gdtb店別.Clone
		dtbView.Sort = " MAKER , HINBAN , COLOR , SIZE , TENPO "

		For Each Drv In dtbView
			gdtb店別_Wk.ImportRow(Drv.Row)
		Next
		gdtb店別.Clear()
		gdtb店別 = gdtb店別_Wk
	End Sub

	''' <summary>
	''' For each gdtbWORK row, TENPOJAN_KOSU, TENPOJAN_COUNT and TENPOJAN_HINBAN are used as the 部門,
	''' メーカー and 品番 key. A gdtbMain row holding only those key columns is added when the key is
	''' absent, so repeated keys yield a single row. The function always returns True.
	''' </summary>
	Private Function FncGdtbWork_To_gdtbMain() As Boolean
		FncGdtbWork_To_gdtbMain = True
		Dim int部門 As Integer
		Dim intメーカー As Integer
		Dim strFINDKEY(2) As Object
		Dim str品番 As String
		Dim Datei As Integer
		Dim Row As DataRow
		Dim RowS As DataRow

		For Datei = 0 To gdtbWORK.Rows.Count - 1
			RowS = gdtbWORK.Rows(Datei)
			int部門 = CInt(RowS("TENPOJAN_KOSU"))
			intメーカー = CInt(RowS("TENPOJAN_COUNT"))
			str品番 = CStr(RowS("TENPOJAN_HINBAN"))
			strFINDKEY(0) = int部門
			strFINDKEY(1) = intメーカー
			strFINDKEY(2) = str品番
			' Rows.Find with a three-value array requires gdtbMain's primary key to be exactly
			' these three columns, in this order.
			Row = gdtbMain.Rows.Find(strFINDKEY)
			If Row Is Nothing Then
				Row = gdtbMain.NewRow()
				Row("BUMON") = int部門
				Row("MAKER") = intメーカー
				Row("HINBAN") = str品番
				gdtbMain.Rows.Add(Row)
			End If
		Next
	End Function

#Region "プリント範囲"

	Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
		Select Case e
		End Select
	End Sub

	''' <summary>
	''' Puts gHeaderTitle into the first header name slot and redisplays the header before focusing
	''' the store-from box.
	''' </summary>
	Public Sub gFrmプリント範囲_ShownGo()
		With gFrmプリント範囲
			.CntHP.mcntHP_NAME(0) = gHeaderTitle
			.CntHP.mcntHP_Disp()
			.txt店舗From.Focus()
		End With
	End Sub

	Public Sub gFrmプリント範囲_Disp_New_Go()

		With gFrmプリント範囲
			' With gintIni処理店舗 at 99999, the store item's mintFlag chooses the focus. A flag of 1
			' goes to the store-from box. Otherwise focus goes to the year-month-day box and free
			' store selection opens. Any other value of gintIni処理店舗 focuses the date-from box.
			If gintIni処理店舗 = 99999 Then
				If .gudt項目Data(C_店舗).mintFlag = 1 Then
					.txt店舗From.Focus()
				Else
					.txt年月日From.Focus()
					.Sub店舗自由選択()
				End If
			Else
				.txt日付From.Focus()
			End If
		End With

	End Sub

	'--------------------------------------------------------------------------------------------------------------
	' txt???TextChanged
	'--------------------------------------------------------------------------------------------------------------
	'   引     数  : Index=1:???From,=2:???To
	'   機能説明    : 
	'--------------------------------------------------------------------------------------------------------------
	'   備     考  : 
	'--------------------------------------------------------------------------------------------------------------
	Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
		With gFrmプリント範囲

			Select Case e
				Case 3
				Case 4
				Case 5
				Case 7
			End Select

		End With
	End Sub

	'--------------------------------------------------------------------------------------------------------------
	' txt???Lost
	'--------------------------------------------------------------------------------------------------------------
	'   引     数  : 
	'   機能説明    : No2/No3/No4/No5/No7
	'               :   部門From/To,品番From/To,ランク
	'--------------------------------------------------------------------------------------------------------------
	'   備     考  : 
	'--------------------------------------------------------------------------------------------------------------
	Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

		' The handler can run while the form reference is Nothing, so it returns early in that
		' case.
		If gFrmプリント範囲 Is Nothing Then
			Exit Sub
		End If

		With gFrmプリント範囲
			If .mblnChk_Cancel = False Then
				Select Case e
					Case 1
					Case 2
					Case 3
					Case 4
					Case 5
					Case 6
				End Select

			End If

			' The cancel flag is reset on every call, so it suppresses only one lost-focus check.
			.mblnChk_Cancel = False
		End With
	End Sub

#End Region

End Class
