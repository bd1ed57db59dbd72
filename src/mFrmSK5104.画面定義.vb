' Loads the form's screen-definition XML (Shift_JIS), or writes a default one when the file is
' missing. It then splits each comma-separated row into fields and copies them into the shared
' item, check-box and radio-box definition arrays. Control runs from subXml_画面定義_Read, through
' subXML_NoFile when the file is absent, into subXml_to_項目Data, which hands each row to a
' converter by row kind. The rows live in mXml画面定義 between those steps, and serializer must
' already be set up before reading or writing.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Partial Public Class mFrmSK5104
	Inherits System.Windows.Forms.Form

	'------------------------------------------------------------------------------------------------
	Private Sub subXml_画面定義_Read()
		' The path is plain concatenation with no separator added, so gstrAPL_PATH must already
		' end with one or the file name must begin with one.
		mstrXml画面定義_File = ModSK5104_Main.gstrAPL_PATH & mstr画面定義_File

		If File.Exists(mstrXml画面定義_File) Then
			'お気に入り定義XMLが存在する場合
			Dim stmReader As New StreamReader(mstrXml画面定義_File, Shift_JIS)
			Try
				' DirectCast throws if the root object is not an XmlData, and that failure lands
				' in the Catch below like any other read error.
				mXml画面定義 = DirectCast(serializer.Deserialize(stmReader), XmlData)
				stmReader.Close()

				' This call sits inside the Try, so a conversion error such as CInt on a
				' non-numeric field also shows the unreadable-file message and closes the form.
				Call subXml_to_項目Data()

			Catch e As Exception
				With ModSK5104_Main.gobjCommDB
					'"XMLファイルが読み込めません。"
					If .FncGET_MSG(90, 90) = True Then
						' The message text is shown only when FncGET_MSG returns True, so the form
						' can close with no message at all.
						MsgBox(.mstrMsg_1)
					End If
				End With
				stmReader.Close()
				' Closing here ends form setup after a failed read, and the arrays keep whatever
				' values they held before.
				Me.Close()
			End Try
		Else
			'お気に入り定義XMLが存在しない場合
			Call subXML_NoFile()
			' The defaults were written to disk and also remain in mXml画面定義, so they are converted
			' straight from memory. The next start finds the file and takes the deserialize branch
			' instead.
			Call subXml_to_項目Data()
		End If
	End Sub
	'------------------------------------------------------------------------------------------------
	Private Sub subXML_NoFile()
		' Each value is set on the existing mXml画面定義, which must already refer to an object. This
		' row is never passed to subXml_to_項目Data; its text only names the columns used by the
		' item rows below, from Dummy through Meno2.
		mXml画面定義.Xml名称 = "Dummy,Name                     ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents         ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                    ,Meno2             ,"
		' Every item row uses the column order named above, so field 0 is always Dummy and field 1
		' is the label. For example, Home here is 0999 and Memo1 holds the report title.
		mXml画面定義.Xmlタイトル = "Dummy,                     ,0000,000,0000,0000,0000,0000,0999,00000,0000,                     ,000000000,0000000000000,0000000000000,0000000000,00000000,ＳＫＵ別フォロー分析                                     ,                  ,"
		mXml画面定義.Xml店舗 = "Dummy,店舗コード*:             ,0010,001,0220,0100,0001,0001,0003,00001,0000,店舗                 ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                 ,                  ,"
		mXml画面定義.Xml年月 = "Dummy,基準年月*:               ,0000,002,0000,0000,0000,0000,0900,00000,0002,年月                 ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                 ,                  ,"
		mXml画面定義.Xml日付 = "Dummy,基準年月日*:             ,0001,003,0220,0455,0006,0001,0900,00000,0002,日付                 ,000000000,0000000000000,0000099999999,0000000007,00000001,基準年月日を設定してください。                           ,                  ,"
		mXml画面定義.Xml大分類 = "Dummy,大分類*:               ,0000,004,0270,0234,0000,0000,0007,00000,0000,大分類               ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                 ,                  ,"
		mXml画面定義.Xml分類 = "Dummy,分類*:                   ,0000,005,0270,0286,0000,0000,0006,00000,0000,分類                 ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                   ,                  ,"
		mXml画面定義.Xml部門 = "Dummy,アイテム*:               ,0010,006,0220,0150,0002,0001,0005,00001,0000,部門                 ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                   ,                  ,"
		mXml画面定義.Xml仕入先 = "Dummy,仕入先*:               ,0000,007,0270,0386,0000,0000,0008,00001,0000,仕入先               ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９             ,                  ,"
		mXml画面定義.Xmlメーカー = "Dummy,ブランド*:           ,0000,008,0270,0386,0000,0000,0009,00001,0000,メーカー             ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９     ,                  ,"
		mXml画面定義.Xml商品 = "Dummy,商品*:                   ,0000,009,0270,0498,0000,0000,0101,00001,0000,商品　　             ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９         ,                  ,"
		mXml画面定義.Xml得意先 = "Dummy,得意先*:               ,0000,010,0270,0554,0000,0000,0022,00001,0000,得意先　             ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９       ,                  ,"
		mXml画面定義.Xml担当者 = "Dummy,担当者*:         　    ,0000,011,0270,0234,0000,0000,0014,00001,0000,担当者　　           ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９       ,                  ,"
		mXml画面定義.Xmlクラス = "Dummy,クラス*:             　,0000,012,0270,0498,0000,0000,0023,00001,0000,クラス　　           ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                 ,                  ,"
		mXml画面定義.Xml委託 = "Dummy,委託:     　             ,0000,013,0270,0554,0000,0000,0999,00001,0000,委託　　　           ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　,                  ,"
		mXml画面定義.Xmlレポート = "Dummy,順位:                ,0001,014,0220,0370,0006,0001,0999,00001,0000,レポート　           ,000000000,0000000000999,0000000099999,0000000003,00000001,順位を設定してください。　                      　　     ,                  ,"
		mXml画面定義.Xmlレジ = "Dummy,レジ番号:                ,0000,015,0270,0430,0000,0000,0999,00001,0000,レジ番号　           ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　 ,                  ,"
		' This row has a blank InitFrom and a letter-filled InitTo, so its range fields are the
		' only ones that are not all digits.
		mXml画面定義.Xml品番 = "Dummy,品番*:    　　 　　      ,0001,016,0220,0515,0009,0001,0030,00001,0000,品番番号　           ,000000000, ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　   　　  ,                  ,"
		mXml画面定義.Xmlカラー = "Dummy,カラー*:             　,0000,017,0270,0286,0000,0000,0999,00001,0000,カラー　　           ,000000000,0000000000000,0000000000999,0000000003,00000001,カラーを設定してください。　　　　　　　　　　　　       ,                  ,"
		mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　 　         ,0000,018,0270,0486,0000,0000,1306,00001,0000,サイズ               ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　   ,                  ,"
		mXml画面定義.Xml季節 = "Dummy,シーズン*: 　    　      ,0001,019,0220,0200,0003,0001,1303,00001,0000,シーズン             ,000000001,0000000000000,0000000009999,0000000004,00000001,シーズン番号を設定してください。　　　　　　　　　　　　 ,                  ,"
		mXml画面定義.Xml年月日 = "Dummy,店頭投入日*:           ,0001,020,0220,0485,0008,0001,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,最初仕入日を設定してください。                           ,                  ,"
		mXml画面定義.Xml年月日２ = "Dummy,投入期間２*:         ,0000,021,0270,0332,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間２を設定してください。                           ,                  ,"
		mXml画面定義.Xml年月日３ = "Dummy,投入期間３*:         ,0000,022,0270,0384,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間３を設定してください。                           ,                  ,"
		mXml画面定義.Xml年月日４ = "Dummy,投入期間４*:         ,0000,023,0270,0436,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間４を設定してください。                           ,                  ,"

		' Check and radio rows use a different layout: enable flag, group caption, X, Y, width,
		' height, then six groups of flag, X, Y and caption. That gives 34 fields, so the
		' converters can read up to index 30.
		mXml画面定義.Xmlチェック1 = "使用禁止,0,NotUse  ,000,000,000,000,0,000,000,NotUse           ,0,000,000,NotUse       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
		mXml画面定義.Xmlチェック2 = "使用禁止,0,NotUse  ,000,000,000,000,0,000,000,NotUse           ,0,000,000,NotUse       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NoyUse  ,,,"

		' Worked example: fields 7 to 10 are 1, 130, 020 and ベスト, so option 1 is shown at 130,20
		' with that caption. Options 4 to 6 carry flag 0. Field 0 is never read.
		mXml画面定義.Xmlラジオ1 = "　Use     ,1,表示順１,220,250,590,055,1,130,020,ベスト           ,1,280,020,ワースト     ,1,430,020,ﾜｰｽﾄ(0含)   ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
		mXml画面定義.Xmlラジオ2 = "　Use     ,1,売上期間,220,400,590,055,1,130,020,日次             ,1,280,020,週           ,1,430,020,月次      ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
		mXml画面定義.Xmlラジオ3 = "　Use     ,1,表示順２,220,310,590,055,1,130,020,売上額           ,1,280,020,売上数       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"

		' Every field after Dummy is empty in the default header rows.
		mXml画面定義.Xml帳票ヘッダーA = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

		''2001/04/02 追加開始
		mXml画面定義.Xmlプリンター = ""
		''2001/04/02 追加終了

		Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
		' The writer was opened with append set to False, so an existing file of this name is
		' replaced by the defaults.
		serializer.Serialize(sw, mXml画面定義)
		'ファイルを閉じる
		sw.Close()

	End Sub
	'------------------------------------------------------------------------------------------------
	Private Sub subXml_to_項目Data()
		Dim strData() As String

		' Slot 0 is the title slot; this value is set before the title row is converted into the
		' same slot.
		gudt項目Data(0).mintHome = 14

		' Split keeps empty and space-padded fields, so field positions stay fixed and each
		' converter reads by index.
		strData = Split(mXml画面定義.Xmlタイトル, ",")
		Call sub各項目定義変換処理(strData, 0)

		strData = Split(mXml画面定義.Xml店舗, ",")
		' The row order here does not affect the result, because each row is written to the slot
		' named by its own constant.
		Call sub各項目定義変換処理(strData, C_店舗)

		strData = Split(mXml画面定義.Xml年月, ",")
		Call sub各項目定義変換処理(strData, C_年月)

		strData = Split(mXml画面定義.Xml日付, ",")
		Call sub各項目定義変換処理(strData, C_日付)

		strData = Split(mXml画面定義.Xml大分類, ",")
		Call sub各項目定義変換処理(strData, C_大分)

		strData = Split(mXml画面定義.Xml分類, ",")
		Call sub各項目定義変換処理(strData, C_分類)

		strData = Split(mXml画面定義.Xml部門, ",")
		Call sub各項目定義変換処理(strData, C_部門)

		strData = Split(mXml画面定義.Xml仕入先, ",")
		Call sub各項目定義変換処理(strData, C_仕入先)

		strData = Split(mXml画面定義.Xmlメーカー, ",")
		Call sub各項目定義変換処理(strData, C_メーカー)

		strData = Split(mXml画面定義.Xml商品, ",")
		Call sub各項目定義変換処理(strData, C_商品)

		strData = Split(mXml画面定義.Xml得意先, ",")
		Call sub各項目定義変換処理(strData, C_得意先)

		strData = Split(mXml画面定義.Xml担当者, ",")
		Call sub各項目定義変換処理(strData, C_担当者)

		strData = Split(mXml画面定義.Xmlクラス, ",")
		Call sub各項目定義変換処理(strData, C_クラス)

		strData = Split(mXml画面定義.Xml委託, ",")
		Call sub各項目定義変換処理(strData, C_委託)

		strData = Split(mXml画面定義.Xmlレポート, ",")
		Call sub各項目定義変換処理(strData, C_レポート)

		strData = Split(mXml画面定義.Xmlレジ, ",")
		Call sub各項目定義変換処理(strData, C_レジ)

		strData = Split(mXml画面定義.Xml品番, ",")
		Call sub各項目定義変換処理(strData, C_品番)

		strData = Split(mXml画面定義.Xmlカラー, ",")
		Call sub各項目定義変換処理(strData, C_カラー)

		strData = Split(mXml画面定義.Xmlサイズ, ",")
		Call sub各項目定義変換処理(strData, C_サイズ)

		strData = Split(mXml画面定義.Xml季節, ",")
		Call sub各項目定義変換処理(strData, C_季節)

		strData = Split(mXml画面定義.Xml年月日, ",")
		Call sub各項目定義変換処理(strData, C_年月日)

		strData = Split(mXml画面定義.Xml年月日２, ",")
		Call sub各項目定義変換処理(strData, C_年月日２)

		strData = Split(mXml画面定義.Xml年月日３, ",")
		Call sub各項目定義変換処理(strData, C_年月日３)

		strData = Split(mXml画面定義.Xml年月日４, ",")
		Call sub各項目定義変換処理(strData, C_年月日４)

		strData = Split(mXml画面定義.Xmlチェック1, ",")
		' Check rows and radio rows go to separate converters with the same field layout but
		' different target arrays.
		Call subチェックボックス定義変換処理(strData, C_チェック1)

		strData = Split(mXml画面定義.Xmlチェック2, ",")
		Call subチェックボックス定義変換処理(strData, C_チェック2)

		strData = Split(mXml画面定義.Xmlラジオ1, ",")
		Call subラジオボックス定義変換処理(strData, C_ラジオ1)

		strData = Split(mXml画面定義.Xmlラジオ2, ",")
		Call subラジオボックス定義変換処理(strData, C_ラジオ2)

		strData = Split(mXml画面定義.Xmlラジオ3, ",")
		Call subラジオボックス定義変換処理(strData, C_ラジオ3)

		strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
		Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

		strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
		Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)

		strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
		Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

		strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
		Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

		' The printer name is copied as is; in the defaults it is an empty string.
		gstrPrinterNm = mXml画面定義.Xmlプリンター

		' mstrCommand is split on commas the same way and handed to its own converter, after all
		' XML rows have been applied.
		strData = Split(mstrCommand, ",")
		Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

	End Sub
	'------------------------------------------------------------------------------------------------
	Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intCNT As Integer)
		' The row must split into at least 31 fields, or strData(30) throws. intCNT must be
		' within the bounds of gudtチェックボックス項目Data. CInt throws on text that is not numeric,
		' for example a blank position. CBool reads "0" as False and "1" as True.
		gudtチェックボックス項目Data(intCNT).mintFlag = CInt(strData(1))
		' The group caption is stored untrimmed, so the default "NotUse  " keeps its trailing
		' spaces, unlike the option captions below.
		gudtチェックボックス項目Data(intCNT).mstrGbxNm = strData(2)
		gudtチェックボックス項目Data(intCNT).mintLocationX = CInt(strData(3))
		gudtチェックボックス項目Data(intCNT).mintLocationY = CInt(strData(4))
		gudtチェックボックス項目Data(intCNT).mintSizeWidth = CInt(strData(5))
		gudtチェックボックス項目Data(intCNT).mintSizeHeight = CInt(strData(6))

		gudtチェックボックス項目Data(intCNT).mblnchkNm1Flag = CBool(strData(7))
		gudtチェックボックス項目Data(intCNT).mintchkNm1_X = CInt(strData(8))
		gudtチェックボックス項目Data(intCNT).mintchkNm1_Y = CInt(strData(9))
		' Trim removes the space padding used to align the XML text, so "NotUse           "
		' becomes "NotUse".
		gudtチェックボックス項目Data(intCNT).mstrchkNm1 = strData(10).Trim()

		gudtチェックボックス項目Data(intCNT).mblnchkNm2Flag = CBool(strData(11))
		gudtチェックボックス項目Data(intCNT).mintchkNm2_X = CInt(strData(12))
		gudtチェックボックス項目Data(intCNT).mintchkNm2_Y = CInt(strData(13))
		gudtチェックボックス項目Data(intCNT).mstrchkNm2 = strData(14).Trim()

		gudtチェックボックス項目Data(intCNT).mblnchkNm3Flag = CBool(strData(15))
		gudtチェックボックス項目Data(intCNT).mintchkNm3_X = CInt(strData(16))
		gudtチェックボックス項目Data(intCNT).mintchkNm3_Y = CInt(strData(17))
		gudtチェックボックス項目Data(intCNT).mstrchkNm3 = strData(18).Trim()

		gudtチェックボックス項目Data(intCNT).mblnchkNm4Flag = CBool(strData(19))
		gudtチェックボックス項目Data(intCNT).mintchkNm4_X = CInt(strData(20))
		gudtチェックボックス項目Data(intCNT).mintchkNm4_Y = CInt(strData(21))
		gudtチェックボックス項目Data(intCNT).mstrchkNm4 = strData(22).Trim()

		gudtチェックボックス項目Data(intCNT).mblnchkNm5Flag = CBool(strData(23))
		gudtチェックボックス項目Data(intCNT).mintchkNm5_X = CInt(strData(24))
		gudtチェックボックス項目Data(intCNT).mintchkNm5_Y = CInt(strData(25))
		gudtチェックボックス項目Data(intCNT).mstrchkNm5 = strData(26).Trim()

		gudtチェックボックス項目Data(intCNT).mblnchkNm6Flag = CBool(strData(27))
		gudtチェックボックス項目Data(intCNT).mintchkNm6_X = CInt(strData(28))
		gudtチェックボックス項目Data(intCNT).mintchkNm6_Y = CInt(strData(29))
		' Index 30 is the last field read; the empty fields after it are ignored.
		gudtチェックボックス項目Data(intCNT).mstrchkNm6 = strData(30).Trim()

	End Sub
	'------------------------------------------------------------------------------------------------
	Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intCNT As Integer)
		' This mirrors the check-box converter index for index but fills gudtラジオボックス項目Data. The
		' row needs at least 31 fields, intCNT must be inside that array, CInt throws on
		' non-numeric text, and CBool reads "0" as False and "1" as True.
		gudtラジオボックス項目Data(intCNT).mintFlag = CInt(strData(1))
		gudtラジオボックス項目Data(intCNT).mstrGbxNm = strData(2)
		gudtラジオボックス項目Data(intCNT).mintLocationX = CInt(strData(3))
		gudtラジオボックス項目Data(intCNT).mintLocationY = CInt(strData(4))
		gudtラジオボックス項目Data(intCNT).mintSizeWidth = CInt(strData(5))
		gudtラジオボックス項目Data(intCNT).mintSizeHeight = CInt(strData(6))

		' With the default ラジオ1 row, strData(7) is "1", so option 1 is enabled. Fields 8 and 9
		' give 130 and 20.
		gudtラジオボックス項目Data(intCNT).mblnchkNm1Flag = CBool(strData(7))
		gudtラジオボックス項目Data(intCNT).mintchkNm1_X = CInt(strData(8))
		gudtラジオボックス項目Data(intCNT).mintchkNm1_Y = CInt(strData(9))
		' Trimming turns "ベスト           " into "ベスト".
		gudtラジオボックス項目Data(intCNT).mstrchkNm1 = strData(10).Trim()

		gudtラジオボックス項目Data(intCNT).mblnchkNm2Flag = CBool(strData(11))
		gudtラジオボックス項目Data(intCNT).mintchkNm2_X = CInt(strData(12))
		gudtラジオボックス項目Data(intCNT).mintchkNm2_Y = CInt(strData(13))
		gudtラジオボックス項目Data(intCNT).mstrchkNm2 = strData(14).Trim()

		gudtラジオボックス項目Data(intCNT).mblnchkNm3Flag = CBool(strData(15))
		gudtラジオボックス項目Data(intCNT).mintchkNm3_X = CInt(strData(16))
		gudtラジオボックス項目Data(intCNT).mintchkNm3_Y = CInt(strData(17))
		gudtラジオボックス項目Data(intCNT).mstrchkNm3 = strData(18).Trim()

		gudtラジオボックス項目Data(intCNT).mblnchkNm4Flag = CBool(strData(19))
		gudtラジオボックス項目Data(intCNT).mintchkNm4_X = CInt(strData(20))
		gudtラジオボックス項目Data(intCNT).mintchkNm4_Y = CInt(strData(21))
		gudtラジオボックス項目Data(intCNT).mstrchkNm4 = strData(22).Trim()

		gudtラジオボックス項目Data(intCNT).mblnchkNm5Flag = CBool(strData(23))
		gudtラジオボックス項目Data(intCNT).mintchkNm5_X = CInt(strData(24))
		gudtラジオボックス項目Data(intCNT).mintchkNm5_Y = CInt(strData(25))
		gudtラジオボックス項目Data(intCNT).mstrchkNm5 = strData(26).Trim()

		gudtラジオボックス項目Data(intCNT).mblnchkNm6Flag = CBool(strData(27))
		gudtラジオボックス項目Data(intCNT).mintchkNm6_X = CInt(strData(28))
		gudtラジオボックス項目Data(intCNT).mintchkNm6_Y = CInt(strData(29))
		' As in the check-box converter, fields after index 30 are not read.
		gudtラジオボックス項目Data(intCNT).mstrchkNm6 = strData(30).Trim()

	End Sub
	'------------------------------------------------------------------------------------------------

End Class
