' Builds the report data for one print run. It clears the working tables, reads the screen's date
' range and options, and runs a chain of fetch and calculation steps, each gated on the one before
' succeeding. It then copies the print table into sort order. subdtbData_To_dtbMain_Syori sums
' rows of gFrm集計明細.gudtOutTable_1 by type code into four tables keyed by store plus department,
' classification, major classification or store: once under the row's own store and once under
' store 99999. The summing methods pass their key values through the shared gItemData, so each
' lookup depends on those fields being set first. SubRBox_CBox_Set copies the print-range form's
' radio and check selections into globals that the run reads afterwards.
Imports GrapeCity.ActiveReports.Document.Section
Imports System.Data.OleDb
Imports GrapeCity.ActiveReports

Partial Public Class mFrmH2402NS
    Inherits System.Windows.Forms.Form

#Region "gdtbData  --->  gdtbMain_B,G,D,T Table Make処理"
    'gdtbData ﾃﾞｰﾀｰをgdtbMain_B,G,D,T Table に作成する処理
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        ' Walks every row of gudtOutTable_1 and routes it by intType. Types 1, 2, 3 and 9 go
        ' straight to subRowData_Syori. Types 11 and 12 first pass the department stock filter.
        ' Type 21 also needs the row's store to be in gdtbTenpoS. Any other code leaves the main
        ' tables untouched.
        Dim dtbRow As DataRow
        Dim intRec As Integer
        Dim intRec_Max As Integer
        Dim intTENPO As Integer
        Dim strWk() As Object = New Object(0) {}
        Dim fndRow As DataRow
        With gFrm集計明細
            intRec_Max = .gudtOutTable_1.Rows.Count
            Select Case intType
                Case 1, 2, 3  '売上、損益
                    For intRec = 0 To intRec_Max - 1
                        '部門処理
                        subRowData_Syori(intType, .gudtOutTable_1.Rows(intRec))
                    Next
                Case 11, 12   '増減在庫
                    For intRec = 0 To intRec_Max - 1
                        '部門処理
                        subRowData_Syori_Zaiko(intType, .gudtOutTable_1.Rows(intRec))
                    Next
                Case 9     '不動在庫
                    For intRec = 0 To intRec_Max - 1
                        '部門処理
                        subRowData_Syori(intType, .gudtOutTable_1.Rows(intRec))
                    Next
                ' Type 21 is the only case that filters by store; a row whose GTENPO is not found
                ' in gdtbTenpoS is skipped before any department lookup.
                Case 21    '経年在庫
                    For intRec = 0 To intRec_Max - 1
                        dtbRow = .gudtOutTable_1.Rows(intRec)
                        '店舗ﾁｪｯｸ
                        intTENPO = dtbRow("GTENPO")
                        strWk(0) = intTENPO
                        ' Rows.Find takes the key values as an object array in primary-key order,
                        ' so gdtbTenpoS needs a one-column primary key on the store code, or Find
                        ' throws.
                        fndRow = gdtbTenpoS.Rows.Find(strWk)
                        If fndRow Is Nothing Then
                            ' Jumping to the label just before Next moves on to the following row.
                            GoTo JUMP_DATA
                        End If
                        '部門処理
                        subRowData_Syori_Zaiko(intType, dtbRow)
JUMP_DATA:
                    Next
            End Select
        End With
    End Sub

    '増減在庫データー処理
    Private Sub subRowData_Syori_Zaiko(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim strWk() As Object = New Object(0) {}
        Dim fndRow As DataRow
        ''部門
        gItemData.intBumon = dROW("GBUMON")
        ' gdtbBumonS is keyed by department code alone, so the one-element array is the whole key.
        strWk(0) = gItemData.intBumon
        fndRow = gdtbBumonS.Rows.Find(strWk)
        ' A department missing from gdtbBumonS drops the row silently. Otherwise only departments
        ' whose ZKUBN is not 2 reach subRowData_Syori, which looks the same department up again.
        If fndRow Is Nothing Then Exit Sub
        '在庫者以外の時
        If CInt(fndRow("ZKUBN")) <> 2 Then

            '部門処理
            subRowData_Syori(intType, dROW)
        End If

    End Sub

    '売上、損益データー処理
    Private Sub subRowData_Syori(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim strWk(1) As Object
        Dim strWk1(0) As Object
        Dim fndRow1 As DataRow
        '売上データー
        '店舗
        gItemData.intTENPO = dROW("GTENPO")
        '分類
        gItemData.intBunri = dROW("GBUNRI")
        '大分類
        gItemData.intDbnri = dROW("GDBNRI")
        ''部門
        gItemData.intBumon = dROW("GBUMON")
        ' All four key fields of gItemData are loaded from the row before this lookup, so
        ' subgdtbMain_Data_set sees this row's store, classification, major classification and
        ' department. The department's ZKUBN is also copied into gItemData.intZkubn.
        strWk1(0) = gItemData.intBumon
        fndRow1 = gdtbBumonS.Rows.Find(strWk1)
        ' A department absent from gdtbBumonS contributes nothing, and only departments whose
        ' BKUBN2 is 0 are summed.
        If fndRow1 Is Nothing Then Exit Sub
        '在庫区分
        gItemData.intZkubn = fndRow1("ZKUBN")
        If CInt(fndRow1("BKUBN2")) = 0 Then
            '部門データー作成
            subgdtbMain_Data_set(intType, dROW)
            '全店
            gItemData.intTENPO = 99999
            ' The row is summed twice: first under its own store, then with intTENPO overwritten
            ' to 99999, so the same amounts also build an all-store total. The store pass must run
            ' first, because the overwrite stays in gItemData until the next row reloads GTENPO.
            ' Example: a row for store 12, department 5 adds to key (12,5) and to key (99999,5) in
            ' gdtbMainB.
            subgdtbMain_Data_set(intType, dROW)
        End If
    End Sub

    'メインデーターの作成
    Private Sub subgdtbMain_Data_set(ByVal intType As Integer, ByVal dRow As DataRow)
        ' Upserts the current gItemData keys into each of the four main tables, each keyed by
        ' (TENPO, CD). A missing row is created with its codes and name, its amounts are added
        ' through subMain_Update, and only then is it added to its table.
        Dim strWk(1) As Object
        Dim fndRow As DataRow
        '部門
        strWk(0) = gItemData.intTENPO
        strWk(1) = gItemData.intBumon
        ''
        fndRow = gdtbMainB.Rows.Find(strWk)
        ' A new row is updated before Rows.Add reads its amount columns, so those columns must
        ' already hold numeric default values; CDec on a DBNull value throws.
        If fndRow Is Nothing Then
            fndRow = gdtbMainB.NewRow
            fndRow("TENPO") = gItemData.intTENPO
            fndRow("CD") = gItemData.intBumon
            '通変用
            fndRow("SUBG") = gItemData.intBunri
            fndRow("SUBD") = gItemData.intDbnri
            ' SUBG, SUBD and SUBT hold the classification, major classification and store codes
            ' that the print step sorts on; on the 99999 pass SUBT is 99999 as well.
            fndRow("SUBT") = gItemData.intTENPO
            '名称取得
            fndRow("NAME") = gFnc部門名称取得(gItemData.intBumon)
            '売変金額更新
            subMain_Update(intType, fndRow, dRow)
            gdtbMainB.Rows.Add(fndRow)
        Else
            '売変金額更新
            subMain_Update(intType, fndRow, dRow)
        End If
        '分類
        strWk(0) = gItemData.intTENPO
        strWk(1) = gItemData.intBunri
        fndRow = gdtbMainG.Rows.Find(strWk)
        If fndRow Is Nothing Then
            fndRow = gdtbMainG.NewRow
            fndRow("TENPO") = gItemData.intTENPO
            fndRow("CD") = gItemData.intBunri
            '通変用
            fndRow("SUBG") = gItemData.intBunri
            fndRow("SUBD") = gItemData.intDbnri
            fndRow("SUBT") = gItemData.intTENPO
            '名称取得
            fndRow("NAME") = gFnc分類名称取得(gItemData.intBunri)
            '売変金額更新
            subMain_Update(intType, fndRow, dRow)
            gdtbMainG.Rows.Add(fndRow)
        Else
            '売変金額更新
            subMain_Update(intType, fndRow, dRow)
        End If
        '大分類
        strWk(0) = gItemData.intTENPO
        strWk(1) = gItemData.intDbnri
        fndRow = gdtbMainD.Rows.Find(strWk)
        ' The major classification table puts 0 in SUBG, and the store table puts 0 in both SUBG
        ' and SUBD, for the levels they do not break down by.
        If fndRow Is Nothing Then
            fndRow = gdtbMainD.NewRow
            fndRow("TENPO") = gItemData.intTENPO
            fndRow("CD") = gItemData.intDbnri
            '通変用
            fndRow("SUBG") = 0
            fndRow("SUBD") = gItemData.intDbnri
            fndRow("SUBT") = gItemData.intTENPO
            '名称取得
            fndRow("NAME") = gFnc大分類名称取得(gItemData.intDbnri)
            '売変金額更新
            subMain_Update(intType, fndRow, dRow)
            gdtbMainD.Rows.Add(fndRow)
        Else
            '売変金額更新
            subMain_Update(intType, fndRow, dRow)
        End If
        '店舗
        strWk(0) = gItemData.intTENPO
        ' Store rows use the store code as both halves of the key, so the all-store pass yields a
        ' single row keyed (99999, 99999).
        strWk(1) = gItemData.intTENPO
        fndRow = gdtbMainT.Rows.Find(strWk)
        If fndRow Is Nothing Then
            fndRow = gdtbMainT.NewRow
            fndRow("TENPO") = gItemData.intTENPO
            fndRow("CD") = gItemData.intTENPO
            '通変用
            fndRow("SUBG") = 0
            fndRow("SUBD") = 0
            fndRow("SUBT") = gItemData.intTENPO
            '名称取得
            fndRow("NAME") = gFnc店舗名称取得(gItemData.intTENPO)
            '売変金額更新
            subMain_Update(intType, fndRow, dRow)
            gdtbMainT.Rows.Add(fndRow)
        Else
            '売変金額更新
            subMain_Update(intType, fndRow, dRow)
        End If
    End Sub

    'メインデーターの作成
    Private Sub subMain_Update(ByVal intType As Integer, ByVal Row As DataRow, ByVal dRow As DataRow)
        '売上データー
        Select Case intType
            ' Adds the source row's amounts into the summary columns chosen by intType. An
            ' unlisted type leaves the row unchanged, though subgdtbMain_Data_set will still have
            ' created it.
            Case 1      '売上
                Row("UR_URKEI") = CDec(Row("UR_URKEI")) + CDec(dRow("URIALL_URKEI"))
                Row("UR_KOSU") = CDec(Row("UR_KOSU")) + CDec(dRow("URIALL_KOSU"))
                ' The discount amount is added with its sign flipped: a source URIALL_UNEBIK of
                ' -300 raises UR_NEBIK by 300.
                Row("UR_NEBIK") = CDec(Row("UR_NEBIK")) + (CDec(dRow("URIALL_UNEBIK")) * -1)
                Row("SI_UKEI") = CDec(Row("SI_UKEI")) + CDec(dRow("SIRALL_UKEI"))
                Row("SI_DKEI") = CDec(Row("SI_DKEI")) + CDec(dRow("SIRALL_DKEI"))
                Row("SI_BAIHEN") = CDec(Row("SI_BAIHEN")) + CDec(dRow("SIR_B_UKEI"))
                Row("ID_UKEI") = CDec(Row("ID_UKEI")) + CDec(dRow("IDOALL_UKEI"))
                Row("ID_DKEI") = CDec(Row("ID_DKEI")) + CDec(dRow("IDOALL_DKEI"))
            Case 2      '前年売上
                Row("UR_KEI_Z") = CDec(Row("UR_KEI_Z")) + CDec(dRow("URIALL_URKEI"))
            Case 3      '予算
                Row("UR_YOSAN") = CDec(Row("UR_YOSAN")) + CDec(dRow("YOS_B_URKEI"))
                Row("SO_YOSAN") = CDec(Row("SO_YOSAN")) + CDec(dRow("YOS_B_SORI"))
                Row("SI_YOSAN") = CDec(Row("SI_YOSAN")) + CDec(dRow("YOS_B_DKEI"))
            Case 11     '増減在庫(前年)
                ' Types 11 and 12 apply the same three formulas, to the SZ and EZ column sets
                ' respectively.
                Row("SZ_UKEI") = CDec(Row("SZ_UKEI")) + CDec(dRow("TOT1_UKEI")) + CDec(dRow("TOT2_UNEBIK"))
                Row("SZ_DKEI") = CDec(Row("SZ_DKEI")) + CDec(dRow("TOT1_DKEI"))
                ' Multiplication binds before addition, so this adds TOT1_UKEI - (TOT2_URKEI - 2 ×
                ' TOT2_UNEBIK). With 1000, 400 and 50, the row grows by 1000 - (400 - 100) = 700.
                Row("SZAIKO_UKEI") = CDec(Row("SZAIKO_UKEI")) + CDec(dRow("TOT1_UKEI")) - (CDec(dRow("TOT2_URKEI")) + CDec(dRow("TOT2_UNEBIK")) * -2)
            Case 12     '増減在庫売上原価(前年)
                Row("EZ_UKEI") = CDec(Row("EZ_UKEI")) + CDec(dRow("TOT1_UKEI")) + CDec(dRow("TOT2_UNEBIK"))
                Row("EZ_DKEI") = CDec(Row("EZ_DKEI")) + CDec(dRow("TOT1_DKEI"))
                Row("EZAIKO_UKEI") = CDec(Row("EZAIKO_UKEI")) + CDec(dRow("TOT1_UKEI")) - (CDec(dRow("TOT2_URKEI")) + CDec(dRow("TOT2_UNEBIK")) * -2)
            Case 9      '不動在庫
                ' Type 9 moves an amount rather than adding one: with FUR_O_UKEI 200 and
                ' FUR_I_UKEI 100, SI_UKEI drops by 300 and FU_BAIHEN rises by 300, leaving their
                ' sum unchanged.
                Row("SI_UKEI") = CDec(Row("SI_UKEI")) - CDec(dRow("FUR_O_UKEI")) - CDec(dRow("FUR_I_UKEI"))
                Row("FU_BAIHEN") = CDec(Row("FU_BAIHEN")) + CDec(dRow("FUR_O_UKEI")) + CDec(dRow("FUR_I_UKEI"))
            Case 21     '経年在庫高
                Row("ET_UKEI") = CDec(Row("ET_UKEI")) + CDec(dRow("EZAI_TA_UKEI"))
                Row("ET_DKEI") = CDec(Row("ET_DKEI")) + CDec(dRow("EZAI_TA_DKEI"))
        End Select
    End Sub

#End Region

#Region "プリント処理"
    'プリントボタン印刷処理
    '***********************************************************************************
    '   処 理 名：ＰＲＩＮＴボタン印刷処理
    '   関 数 名：subプリント実行処理()
    '   機能：プリント用データー作成
    '   引 数：なし
    '   戻 値：なし
    '   備 考：
    '***********************************************************************************
    Private Sub subプリント実行処理()
        Dim strSort As String
        Dim udtdtvData As DataView
        Dim udtQRow As DataRowView
        Dim dtbWork As DataTable
        Dim blnFlag As Boolean

        ' blnFlag gates every later step. Once any fetch returns False, all remaining steps are
        ' skipped, but the progress display is still reset at the end.
        blnFlag = True
        ' A run that fails leaves no count from the run before it.
        mdecRec_Cnt = 0

        ' Sort order for the final print table: store first, then the SUBT, SUBD and SUBG
        ' sub-codes, then the row's own code.
        strSort = "TENPO , SUBT , SUBD ,SUBG , CD "

        With gFrmプリント範囲
            ' The progress bar runs to 11, and each step below sets its position before redrawing
            ' it.
            .CntFP.mcntFPintPbar(0) = 11
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            SubRBox_CBox_Set()
            ' Only aggregation types 1 to 4 set the store options; any other gintRbn1_Type keeps
            ' the gblnItemTenpo and gblnAllTenpo values from the previous run. Types 1 to 3 read
            ' chk1_1 and chk1_2 directly, whether or not SubRBox_CBox_Set read that checkbox
            ' group.
            Select Case gintRbn1_Type
                Case 1, 2, 3
                    gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked
                    gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked
                Case 4
                    gblnItemTenpo = True
                    gblnAllTenpo = False
            End Select

            ' Every working table is emptied before fetching, so the sums start from zero and
            ' nothing from an earlier run carries over.
            gdtbBumonS.Clear()                                   '部門マスター
            gdtbMainB.Clear()                                   '部門メイン処理
            gdtbMainG.Clear()                                   '分類メイン処理
            gdtbMainD.Clear()                                   '大分類メイン処理
            gdtbMainT.Clear()                                   '店メイン処理
            gdtbPrint.Clear()                                    'プリント用
            gdtbTenpo.Clear()                                   '選択店舗データーTable

            '当年日付取得
            glngDate_S = CInt(Replace(.txt日付From.Text, "/", ""))
            ' Dates become yyyyMMdd integers by removing the slashes, so text that is not all
            ' digits once the slashes are gone makes CInt throw.
            glngDate_E = CInt(Replace(.txt日付To.Text, "/", ""))

            '前年日付取得
            glngDate_SZ = CInt(Format(CDate(.txt日付From.Text).AddYears(-1), "yyyyMMdd"))
            ' The previous-year range is the same range shifted back a year by AddYears, which
            ' maps a leap day onto the last day of February.
            glngDate_EZ = CInt(Format(CDate(.txt日付To.Text).AddYears(-1), "yyyyMMdd"))

            ' The date manager receives the current-year range, and its month-based range is read
            ' back into glngDate_SY and glngDate_EY.
            With gobj日付管理
                .mintStartDate = glngDate_S
                .mintEndDate = glngDate_E
                .Fnc日付範囲取得()
                .Fnc年月範囲取得()
                glngDate_SY = .mintStart月日付
                glngDate_EY = .mintEnd月日付
            End With


            ' The day count is inclusive: identical From and To dates give a DateDiff of 0, so
            ' gintDiffDate is 1.
            gintDiffDate = (DateDiff("d", .txt日付From.Text, .txt日付To.Text)) + 1

            ' 部門マスター取得
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 2
                .CntFP.cntsubFP_Disp(6)
                blnFlag = FncgdtbBumonS_Get()
            End If

            ' 本年データー取得
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                ' The discount-sales fetch runs only when the current-year fetch succeeded and
                ' gintFRkubn_Baihen is above 0. Its result then decides whether the run continues.
                blnFlag = Fnc本年データー取得()
                If blnFlag = True Then
                    If gintFRkubn_Baihen > 0 Then
                        '売変売上対象区分
                        blnFlag = Fnc本年データー取得_売変()
                    End If
                End If
            End If

            ' 昨年データー取得
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 4
                .CntFP.cntsubFP_Disp(6)
                blnFlag = Fnc昨年データー取得()
            End If

            ' 本年予算取得
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 5
                .CntFP.cntsubFP_Disp(6)
                blnFlag = Fnc本年予算取得()
            End If

            ' 前在庫処理
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 6
                .CntFP.cntsubFP_Disp(6)
                blnFlag = Fnc前在庫処理()
            End If

            ' 後在庫処理
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 7
                .CntFP.cntsubFP_Disp(6)
                blnFlag = Fnc後在庫処理()
            End If


            ' Stock processing, the totals and then the computations run in this order, after all
            ' fetches; the computation step reuses progress position 8.
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 8
                .CntFP.cntsubFP_Disp(6)
                'メインに在庫関連の処理（在庫高計算等）
                subgdtbMain_ZAIKO_Syori()
                'トータル部作成
                subITEM_To_Total()
            End If

            '  計算式部分等
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 8
                .CntFP.cntsubFP_Disp(6)
                subgdtbMain_Compute()
            End If

            ' プリント用テーブル作成
            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 9
                .CntFP.cntsubFP_Disp(6)
                SubgdtbMain_To_gdtbPrint()
            End If

            'メインをコピー(ソート機能がOracleは動作しないため）

            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 10
                .CntFP.cntsubFP_Disp(6)
                udtdtvData = gdtbPrint.DefaultView
                ' Clone copies only the schema, so dtbWork starts empty and receives the rows in
                ' the view's sort order through ImportRow.
                dtbWork = gdtbPrint.Clone()           '作業用DataTable
                udtdtvData.Sort = strSort

                For Each udtQRow In udtdtvData
                    dtbWork.ImportRow(udtQRow.Row)
                Next

                ' gdtbPrint is then pointed at the sorted copy. The old table is emptied first, so
                ' any other reference still held to it sees no rows.
                gdtbPrint.Clear()
                gdtbPrint = dtbWork
            End If

            If blnFlag = True Then
                .CntFP.mcntFPintPbar(1) = 11
                .CntFP.cntsubFP_Disp(6)
                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)
                ' The record count is set only when every step succeeded. With zero rows, the user
                ' gets message 15, and focus returns to the store start box, or to the date start
                ' box when the store box is disabled.
                mdecRec_Cnt = gdtbPrint.Rows.Count()
                If mdecRec_Cnt = 0 Then
                    With gobjCommDB
                        If .FncGET_MSG(15, 15) = True Then
                            MsgBox(.mstrMsg_1, MsgBoxStyle.OkOnly, Nothing)
                        End If
                    End With
                    If .txt店舗From.Enabled = True Then
                        .txt店舗From.Focus()
                    Else
                        .txt日付From.Focus()
                    End If
                    .CntFP.mcntFPintPbar(1) = 0
                    .CntFP.cntsubFP_Disp(6)
                End If
            End If

            ' Runs whether or not the steps succeeded, clearing the progress bar and its message.
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

        End With

    End Sub
    '001-e：ラジオボタン、チェックボックスをグローバル変数に設定 - Start
    '***********************************************************************************
    '   処 理 名：ラジオボタン、チェックボックスをグローバル変数に設定
    '   関 数 名：SubRBox_CBox_Set()
    '   機能：
    '   引 数：なし
    '   戻 値：なし
    '   備 考：
    '***********************************************************************************
    Private Sub SubRBox_CBox_Set()
        ' Every global is reset first, so a disabled group or an unchecked control reads as 0 or
        ' False rather than as a previous selection.
        gintRbn1_Type = 0
        gintRbn2_Type = 0
        gintRbn3_Type = 0
        gblnChk1_Flag1 = False
        gblnChk1_Flag2 = False
        gblnChk1_Flag3 = False
        gblnChk1_Flag4 = False
        gblnChk1_Flag5 = False
        gblnChk1_Flag6 = False
        gblnChk1_Flag7 = False
        gblnChk1_Flag8 = False
        gblnChk2_Flag1 = False
        gblnChk2_Flag2 = False
        gblnChk2_Flag3 = False
        gblnChk2_Flag4 = False
        gblnChk2_Flag5 = False
        gblnChk2_Flag6 = False
        gblnChk2_Flag7 = False
        gblnChk2_Flag8 = False

        With gFrmプリント範囲
            '集計区分
            If .gudtラジオボックス項目Data(C_ラジオ1).mintFlag = 1 Then
                ' A radio group is read only when its mintFlag is 1. The first checked button, in
                ' order 1 to 8, sets the type, and when none is checked the type stays 0.
                If .rbn1_1.Checked = True Then
                    gintRbn1_Type = 1
                ElseIf .rbn1_2.Checked = True Then
                    gintRbn1_Type = 2
                ElseIf .rbn1_3.Checked = True Then
                    gintRbn1_Type = 3
                ElseIf .rbn1_4.Checked = True Then
                    gintRbn1_Type = 4
                ElseIf .rbn1_5.Checked = True Then
                    gintRbn1_Type = 5
                ElseIf .rbn1_6.Checked = True Then
                    gintRbn1_Type = 6
                ElseIf .rbn1_7.Checked = True Then
                    gintRbn1_Type = 7
                ElseIf .rbn1_8.Checked = True Then
                    gintRbn1_Type = 8
                End If
            End If
            ' Radio groups 2 and 3 follow the same rule as group 1.
            If .gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
                If .rbn2_1.Checked = True Then
                    gintRbn2_Type = 1
                ElseIf .rbn2_2.Checked = True Then
                    gintRbn2_Type = 2
                ElseIf .rbn2_3.Checked = True Then
                    gintRbn2_Type = 3
                ElseIf .rbn2_4.Checked = True Then
                    gintRbn2_Type = 4
                ElseIf .rbn2_5.Checked = True Then
                    gintRbn2_Type = 5
                ElseIf .rbn2_6.Checked = True Then
                    gintRbn2_Type = 6
                ElseIf .rbn2_7.Checked = True Then
                    gintRbn2_Type = 7
                ElseIf .rbn2_8.Checked = True Then
                    gintRbn2_Type = 8
                End If
            End If
            If .gudtラジオボックス項目Data(C_ラジオ3).mintFlag = 1 Then
                If .rbn3_1.Checked = True Then
                    gintRbn3_Type = 1
                ElseIf .rbn3_2.Checked = True Then
                    gintRbn3_Type = 2
                ElseIf .rbn3_3.Checked = True Then
                    gintRbn3_Type = 3
                ElseIf .rbn3_4.Checked = True Then
                    gintRbn3_Type = 4
                ElseIf .rbn3_5.Checked = True Then
                    gintRbn3_Type = 5
                ElseIf .rbn3_6.Checked = True Then
                    gintRbn3_Type = 6
                ElseIf .rbn3_7.Checked = True Then
                    gintRbn3_Type = 7
                ElseIf .rbn3_8.Checked = True Then
                    gintRbn3_Type = 8
                End If
            End If
            ' Each checkbox is tested on its own, so any combination of the eight flags in a group
            ' can be True.
            If .gudtチェックボックス項目Data(C_チェック1).mintFlag = 1 Then
                If .chk1_1.Checked = True Then
                    gblnChk1_Flag1 = True
                End If
                If .chk1_2.Checked = True Then
                    gblnChk1_Flag2 = True
                End If
                If .chk1_3.Checked = True Then
                    gblnChk1_Flag3 = True
                End If
                If .chk1_4.Checked = True Then
                    gblnChk1_Flag4 = True
                End If
                If .chk1_5.Checked = True Then
                    gblnChk1_Flag5 = True
                End If
                If .chk1_6.Checked = True Then
                    gblnChk1_Flag6 = True
                End If
                If .chk1_7.Checked = True Then
                    gblnChk1_Flag7 = True
                End If
                If .chk1_8.Checked = True Then
                    gblnChk1_Flag8 = True
                End If
            End If
            If .gudtチェックボックス項目Data(C_チェック2).mintFlag = 1 Then
                If .chk2_1.Checked = True Then
                    gblnChk2_Flag1 = True
                End If
                If .chk2_2.Checked = True Then
                    gblnChk2_Flag2 = True
                End If
                If .chk2_3.Checked = True Then
                    gblnChk2_Flag3 = True
                End If
                If .chk2_4.Checked = True Then
                    gblnChk2_Flag4 = True
                End If
                If .chk2_5.Checked = True Then
                    gblnChk2_Flag5 = True
                End If
                If .chk2_6.Checked = True Then
                    gblnChk2_Flag6 = True
                End If
                If .chk2_7.Checked = True Then
                    gblnChk2_Flag7 = True
                End If
                If .chk2_8.Checked = True Then
                    gblnChk2_Flag8 = True
                End If
            End If
        End With
    End Sub
    '001-e：ラジオボタン、チェックボックスをグローバル変数に設定 - End
#End Region
End Class
