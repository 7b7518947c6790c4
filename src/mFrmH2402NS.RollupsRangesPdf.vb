' Rolls per-item stock and sales amounts up into headquarters totals, passes the print-range
' choices to the shared summary-detail form, and writes the report out as a PDF. A caller fills
' gItemData and calls subgdtbMain_Data_Set_BDT, which adds the amounts into the group, gdtbMainD
' and total tables. subBumon_To_ALLBumon then rebuilds the store-99999 department rows from the
' per-store rows. subgdtbMain_ZAIKO_Syori copies in-period figures on all four tables.
' sub集計明細_共通項目作成 must run subPara_new before it sets any field, and it hands list-style selections
' to the *_範囲_To_集計 helpers.
Option Explicit On

Imports GrapeCity.ActiveReports

Imports GrapeCity.ActiveReports.Export.Pdf


Partial Public Class mFrmH2402NS
	Inherits System.Windows.Forms.Form


#Region "XMLファイル用テーブル名定数"

	'XMLのテーブル名

	Public Structure XmlData
		''' <summary>
		''' Every member is a String with no initializer, so each one is Nothing until it is
		''' assigned.
		''' </summary>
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

#End Region

	''' <summary>
	''' Adds the current gItemData amounts to the group, major category and store tables. Each table is keyed
	''' by (store, code). A key with no row is skipped silently, so those amounts are dropped.
	''' </summary>
	Private Sub subgdtbMain_Data_Set_BDT()
		' ** 本部計算
		Dim dc(1) As Object
		' Rows.Find with a two-element array needs a two-column primary key on each table, given
		' in the same order as dc: store first, then code.
		Dim dtR As DataRow

		' 本部計集計(グループ)
		dc(0) = gItemData.intTENPO
		dc(1) = gItemData.intBunri
		dtR = gdtbMainG.Rows.Find(dc)
		If dtR Is Nothing Then
		Else
			' CDec needs the cell to already hold a number, because a DBNull total would throw
			' here. The rows must therefore exist with zeroed totals before any amounts are added.
			dtR.Item("SZAIKO_DKEI") = CDec(dtR.Item("SZAIKO_DKEI")) + gItemData.decSzaiko_D
			dtR.Item("EZAIKO_DKEI") = CDec(dtR.Item("EZAIKO_DKEI")) + gItemData.decEzaiko_D
			dtR.Item("UR_DKEI") = CDec(dtR.Item("UR_DKEI")) + gItemData.decUr_Dkei
		End If

		' 本部計集計(ダミー)
		dc(0) = gItemData.intTENPO
		dc(1) = gItemData.intDbnri
		dtR = gdtbMainD.Rows.Find(dc)
		If dtR Is Nothing Then
		Else
			dtR.Item("SZAIKO_DKEI") = CDec(dtR.Item("SZAIKO_DKEI")) + gItemData.decSzaiko_D
			dtR.Item("EZAIKO_DKEI") = CDec(dtR.Item("EZAIKO_DKEI")) + gItemData.decEzaiko_D
			dtR.Item("UR_DKEI") = CDec(dtR.Item("UR_DKEI")) + gItemData.decUr_Dkei
		End If

		' 本部計集計(TOTAL)
		dc(0) = gItemData.intTENPO
		' The total table is keyed by (store, store), so each store has a single total row. For
		' example, store 12 adds into the row (12, 12).
		dc(1) = gItemData.intTENPO
		dtR = gdtbMainT.Rows.Find(dc)
		If dtR Is Nothing Then
		Else
			dtR.Item("SZAIKO_DKEI") = CDec(dtR.Item("SZAIKO_DKEI")) + gItemData.decSzaiko_D
			dtR.Item("EZAIKO_DKEI") = CDec(dtR.Item("EZAIKO_DKEI")) + gItemData.decEzaiko_D
			dtR.Item("UR_DKEI") = CDec(dtR.Item("UR_DKEI")) + gItemData.decUr_Dkei
		End If

	End Sub

	''' <summary>
	''' Rows with TENPO 99999 hold the all-store total for each department. They are zeroed first,
	''' so running this again rebuilds them and does not double-count. For example, store 1
	''' department 5 with SZAIKO 100 and store 2 department 5 with SZAIKO 50 give the row (99999, 5)
	''' a SZAIKO of 150. As a side effect, gItemData's department and amount fields are left holding
	''' the last row read.
	''' </summary>
	Private Sub subBumon_To_ALLBumon()

		Dim ii As Integer
		Dim intTenpo As Integer
		Dim dc(1) As Object
		Dim dtR As DataRow

		'____________________________________
		' 全部門をクリア

		For ii = 0 To gdtbMainB.Rows.Count - 1
			With gdtbMainB.Rows(ii)
				intTenpo = .Item("TENPO")
				If intTenpo = 99999 Then
					' LINE
					.Item("SZAIKO_DKEI") = 0
					.Item("EZAIKO_DKEI") = 0
					.Item("UR_DKEI") = 0

				End If
			End With
		Next

		'____________________________________
		' 全部門計算
		For ii = 0 To gdtbMainB.Rows.Count - 1
			With gdtbMainB.Rows(ii)
				intTenpo = .Item("TENPO")
				' Skipping the 99999 rows keeps a total from being added into itself. Updating
				' values during the loop does not change Rows.Count.
				If intTenpo <> 99999 Then
					' DATA
					gItemData.intBumon = .Item("CD")
					gItemData.decSzaiko_D = .Item("SZAIKO_DKEI")
					gItemData.decEzaiko_D = .Item("EZAIKO_DKEI")
					gItemData.decUr_Dkei = .Item("UR_DKEI")

					' 本部計集計(全部門)
					dc(0) = 99999
					dc(1) = gItemData.intBumon
					dtR = gdtbMainB.Rows.Find(dc)
					If dtR Is Nothing Then

					Else
						dtR.Item("SZAIKO_DKEI") = CDec(dtR.Item("SZAIKO_DKEI")) + gItemData.decSzaiko_D
						dtR.Item("EZAIKO_DKEI") = CDec(dtR.Item("EZAIKO_DKEI")) + gItemData.decEzaiko_D
						dtR.Item("UR_DKEI") = CDec(dtR.Item("UR_DKEI")) + gItemData.decUr_Dkei

					End If
				End If
			End With
		Next


	End Sub

	''' <summary>
	''' Applies gdtbMain_Data_ZAIKO to every row of the department, group, gdtbMainD and total
	''' tables in turn.
	''' </summary>
	Private Sub subgdtbMain_ZAIKO_Syori()
		' ** 本部計
		Dim dtR As DataRow
		Dim ii As Integer

		' BUMON
		For ii = 0 To gdtbMainB.Rows.Count - 1
			dtR = gdtbMainB.Rows(ii)
			gdtbMain_Data_ZAIKO(dtR)
		Next

		' GROUP
		For ii = 0 To gdtbMainG.Rows.Count - 1
			dtR = gdtbMainG.Rows(ii)
			gdtbMain_Data_ZAIKO(dtR)
		Next

		' DUMMY
		For ii = 0 To gdtbMainD.Rows.Count - 1
			dtR = gdtbMainD.Rows(ii)
			gdtbMain_Data_ZAIKO(dtR)
		Next

		' TOTAL
		For ii = 0 To gdtbMainT.Rows.Count - 1
			dtR = gdtbMainT.Rows(ii)
			gdtbMain_Data_ZAIKO(dtR)
		Next

	End Sub

	''' <summary>
	''' Only rows whose TENPO is found in gdtbTenpoS are changed; other rows keep their stored
	''' values. The selling-price in-period figure is written to both EZ_UKEI and EZAIKO_UKEI.
	''' </summary>
	Private Sub gdtbMain_Data_ZAIKO(ByVal Row As DataRow)
		' ** 期中=\分をセットする
		Dim dc(0) As Object
		Dim intTenpo As Integer

		intTenpo = Row.Item("TENPO")
		dc(0) = intTenpo
		' This is a single-column key lookup. A 99999 row is changed only if gdtbTenpoS holds
		' 99999.
		If gdtbTenpoS.Rows.Find(dc) Is Nothing Then Exit Sub
		' EZ_UKEI(期中売上金額・売価) = ET_UKEI(期中売上金額・売価)
		' EZ_DKEI(期中売上金額・原価) = ET_DKEI(期中売上金額・原価)
		Row.Item("EZ_UKEI") = CDec(Row.Item("ET_UKEI"))
		Row.Item("EZ_DKEI") = CDec(Row.Item("ET_DKEI"))
		Row.Item("EZAIKO_UKEI") = CDec(Row.Item("ET_UKEI"))    ' 期末在庫高がナシの時は"期中売上金額・売価"

	End Sub

	''' <summary>
	''' Resets the summary-detail form's parameters, then sets its fixed options and grouping order.
	''' Slots 3 to 6 of gPara基本 map to store, major category, category and department. Each slot
	''' gets a WHERE range only when its item flag and text boxes call for one. CLng on the range
	''' text boxes throws if they hold non-numeric text.
	''' </summary>
	Private Sub sub集計明細_共通項目作成()
		Dim p As Frm集計明細.mFrm集計明細

		p = gFrm集計明細
		p.subPara_new()
		p.gintDataTableNo = 1	' データソースNo
		p.gintBaraType = 1		' 種類
		p.gblnFrmDisp = True	' 表示
		p.gintTanaDate = 0
		p.gPara基本(3).intGroup = 0	' 店舗：グループNo
		p.gPara基本(4).intGroup = 1	' 大分類：グループNo
		p.gPara基本(5).intGroup = 2	' 分類：グループNo
		p.gPara基本(6).intGroup = 3	' 部門：グループNo

		' ヒント句(***********)
		p.gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
		p.gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_3) */ "
		p.gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_3) */ "

		'_______________________________________________________________________________________________
		' ** 店舗 **
		If gudt項目Data(C_店舗).mintFlag <> 0 Then
			' 振分・自動(固定)
			If gintIni処理店舗 = 99999 Then

				' Flag 10 or 11 takes the store list ticked in the selection form instead of the
				' From/To boxes.
				If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
					' 振分・自動
					Call sub店舗_範囲_To_集計()
				ElseIf CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
					' "（全て）"はWhere文は作らない
					p.gPara基本(3).blnWhereFlag = False
				Else
					p.gPara基本(3).blnWhereFlag = True
					p.gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
					p.gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
				End If
			Else
				' If the ini store is not 99999, the text boxes are ignored and the range is fixed
				' to that one store. For example, an ini store of 15 gives From = To = 15.
				p.gPara基本(3).blnWhereFlag = True
				p.gPara基本(3).lngFrom = gintIni処理店舗
				p.gPara基本(3).lngTo = gintIni処理店舗
			End If
		End If

		'_______________________________________________________________________________________________
		' ** 大分類 **
		If gudt項目Data(C_大分).mintFlag = 1 Then
			' 振分・自動無し
			If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
				' "（全て）"はWhere文は作らない
			Else
				' Major category is limited only when its flag is exactly 1, and "all" here means
				' From 0 with To at least 9999. mintToTxtFlag 1 uses the From..To range; any other
				' value uses From for both ends. For example, From 3 and To 7 with flag 0 gives
				' 3..3.
				p.gPara基本(4).blnWhereFlag = True
				If gudt項目Data(C_大分).mintToTxtFlag = 1 Then
					p.gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
					p.gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
				Else
					p.gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
					p.gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
				End If
			End If
		End If

		'_______________________________________________________________________________________________
		' ** 分類 **
		If gudt項目Data(C_分類).mintFlag = 1 Then
			' 振分・自動無し
			If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
				' "（全て）"はWhere文は作らない
			Else
				p.gPara基本(5).blnWhereFlag = True
				If gudt項目Data(C_分類).mintToTxtFlag = 1 Then
					p.gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
					p.gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
				Else
					p.gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
					p.gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)
				End If
			End If
		End If

		'_______________________________________________________________________________________________
		' ** 部門 **
		If gudt項目Data(C_部門).mintFlag <> 0 Then
			' 振分・自動
			If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then
				' As with the store, flags 10 and 11 use the ticked department list.
				Call sub部門_範囲_To_集計()
			Else
				If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
				Else
					p.gPara基本(6).blnWhereFlag = True
					If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
						p.gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
						p.gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
					Else
						p.gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
						p.gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
					End If
				End If
			End If
		End If

		' This clears only the local reference; gFrm集計明細 keeps every value set above.
		p = Nothing
	End Sub

	''' <summary>
	''' Copies the codes of the ticked stores, in list order, into p.mudtTENPO_SET and puts the
	''' count in mintTENPO_Free_MAX. For example, ticks at index 0 and 2 give [code0, code2] with a
	''' count of 2. If nothing is ticked, the array stays empty and the count stays 0, but
	''' blnWhereFlag is still set True.
	''' </summary>
	Private Sub sub店舗_範囲_To_集計()
		' ** 群レコードセット
		Dim p As Frm集計明細.mFrm集計明細
		Dim ii As Integer
		Dim iii As Integer
		Dim intMax As Integer

		intMax = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
		p = gFrm集計明細

		iii = -1
		p.gPara基本(3).blnWhereFlag = True
		' ReDim to -1 leaves an empty array, so no earlier selection carries over.
		ReDim p.mudtTENPO_SET(-1)
		p.mintTENPO_Free_MAX = 0
		p.mblnTenpoFree = True

		For ii = 0 To intMax - 1
			If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(ii).blnTSEL = True Then
				iii = iii + 1
				p.mintTENPO_Free_MAX = iii + 1

				ReDim Preserve p.mudtTENPO_SET(iii)
				p.mudtTENPO_SET(iii) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(ii).intCd
			End If
		Next
		p = Nothing
	End Sub

	''' <summary>
	''' This follows the same pattern as the store helper, filling mudtBUMON_SET and the slot 6 flag
	''' from the department selection form.
	''' </summary>
	Private Sub sub部門_範囲_To_集計()
		' ** 群レコードセット
		Dim p As Frm集計明細.mFrm集計明細
		Dim ii As Integer
		Dim iii As Integer
		Dim intMax As Integer

		intMax = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
		p = gFrm集計明細

		iii = -1
		p.gPara基本(6).blnWhereFlag = True
		ReDim p.mudtBUMON_SET(-1)
		p.mintBUMON_Free_MAX = 0
		p.mblnBumonFree = True

		For ii = 0 To intMax - 1
			If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(ii).blnBSEL = True Then
				iii = iii + 1
				p.mintBUMON_Free_MAX = iii + 1

				ReDim Preserve p.mudtBUMON_SET(iii)
				p.mudtBUMON_SET(iii) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(ii).intCd
			End If
		Next
		p = Nothing

	End Sub

	''' <summary>
	''' This follows the same pattern for suppliers, filling mudtSIIRE_SET and slot 7.
	''' </summary>
	Private Sub sub仕入先_範囲_To_集計()

		' ** 群レコードセット
		Dim p As Frm集計明細.mFrm集計明細
		Dim ii As Integer
		Dim iii As Integer
		Dim intMax As Integer

		intMax = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
		p = gFrm集計明細

		iii = -1
		p.gPara基本(7).blnWhereFlag = True
		ReDim p.mudtSIIRE_SET(-1)
		p.mintSIIRE_Free_MAX = 0
		p.mblnSiireFree = True

		For ii = 0 To intMax - 1
			If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(ii).blnSEL = True Then
				iii = iii + 1
				p.mintSIIRE_Free_MAX = iii + 1

				ReDim Preserve p.mudtSIIRE_SET(iii)
				p.mudtSIIRE_SET(iii) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(ii).intCd
			End If
		Next
		p = Nothing
	End Sub

	''' <summary>
	''' This follows the same pattern for makers, filling mudtMAKER_SET and slot 8.
	''' </summary>
	Private Sub subメーカー_範囲_To_集計()

		' ** 群レコードセット
		Dim p As Frm集計明細.mFrm集計明細
		Dim ii As Integer
		Dim iii As Integer
		Dim intMax As Integer

		intMax = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
		p = gFrm集計明細

		iii = -1
		p.gPara基本(8).blnWhereFlag = True
		ReDim p.mudtMAKER_SET(-1)
		p.mintMAKER_Free_MAX = 0
		p.mblnMakerFree = True

		For ii = 0 To intMax - 1
			If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(ii).blnSEL = True Then
				iii = iii + 1
				p.mintMAKER_Free_MAX = iii + 1

				ReDim Preserve p.mudtMAKER_SET(iii)
				p.mudtMAKER_SET(iii) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(ii).intCd
			End If
		Next
		p = Nothing
	End Sub

	''' <summary>
	''' This follows the same pattern for seasons, filling mudtKISETU_SET and slot 29.
	''' </summary>
	Private Sub sub季節_範囲_To_集計()
		' ** 群レコードセット
		Dim p As Frm集計明細.mFrm集計明細
		Dim ii As Integer
		Dim iii As Integer
		Dim intMax As Integer

		intMax = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
		p = gFrm集計明細

		iii = -1
		p.gPara基本(29).blnWhereFlag = True
		ReDim p.mudtKISETU_SET(-1)
		p.mintKISETU_Free_MAX = 0
		p.mblnKisetuFree = True

		For ii = 0 To intMax - 1
			If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(ii).blnSEL = True Then
				iii = iii + 1
				p.mintKISETU_Free_MAX = iii + 1

				ReDim Preserve p.mudtKISETU_SET(iii)
				p.mudtKISETU_SET(iii) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(ii).intCd
			End If
		Next
		p = Nothing
	End Sub

	''' <summary>
	''' Sets up gobjCommDB's file-writing fields for a PDF and runs its write routine. It then shows
	''' the message that matches the returned status and passes that status back to the caller.
	''' </summary>
	Private Function fncPDFFile_Out() As Integer
		' ** PDFファイル出力
		With gobjCommDB
			' Both full-width and half-width spaces are removed from the header title. For
			' example, a title "A B" becomes "AB", and the file name becomes "AB_" followed by
			' gstrPGMID and ".PDF".
			.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "ＰＤＦ書出し"
			.mstrCSV_Write_Path = gstrIniPDF_PATH
			.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID + ".PDF"
			.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
			.mstrCSV_Write_Filter_Chk = ".PDF"
			' *** CSVファイル書き出し処理　***
			.pfcCSV_Write_Main()

			' PDF書き出しされたか確認するステータスを取得
			Dim Prc_ExportFilestate As Integer = .mintCSV_Write_Status

			' ステータスチェック後のメッセージ処理
			If Prc_ExportFilestate = 0 Then
				' Statuses 0, 1 and 2 pick messages 29, 21 and 22, and any other status picks 20.
				' The message text is replaced only when FncGET_MSG returns True, but
				' cntsubFP_Disp(5) is called either way, so a failed lookup shows whatever text
				' was there before.
				If .FncGET_MSG(29, 29) = True Then
					gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
				End If
				gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
			ElseIf Prc_ExportFilestate = 1 Then
				If .FncGET_MSG(21, 21) = True Then
					gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
				End If
				gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
			ElseIf Prc_ExportFilestate = 2 Then
				If .FncGET_MSG(22, 22) = True Then
					gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
				End If
				gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
			Else
				If .FncGET_MSG(20, 20) = True Then
					gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
				End If
				gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
			End If

			Return Prc_ExportFilestate
		End With
	End Function

End Class
