' Drives the output side of the print-range form. A function-key dispatcher checks the entry
' conditions and runs the extraction, then opens the report viewer for preview or direct print,
' writes a PDF, or writes a CSV. Four summary tables (gdtbMainB, gdtbMainG, gdtbMainD, gdtbMainT)
' are shared state; each is searched with a two-value key of store code and code, and store code
' 99999 marks a total row. CSV output writes a header line, then column titles, then one line per
' non-total row. Both the title layout and the row layout depend on gintRbn1_Type, so they must
' change together.
Imports System.Data.OleDb
Imports Oracle.DataAccess.Client
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports.Export.Pdf


Partial Public Class mFrmH2402NS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispatches one function-key code from the print-range form. Every output key first passes
    ''' fnc実行条件チェック and runs subプリント実行処理, and only continues when that leaves mdecRec_Cnt above
    ''' zero.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        With gFrmプリント範囲
            ' Clears the progress count and the panel message before any action, so nothing from
            ' the previous run stays on screen.
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case C_F設定  'パラメータ
                    Dim objFrmパラメータ As New FrmH2402NS_設定()
                    objFrmパラメータ.ShowDialog()
                    objFrmパラメータ = Nothing

                    gFrmプリント範囲.CntFP.cntsubFP_Disp(1)

                Case C_F終了  'Ｆ１（戻る）
                    ' Copies the staff value back to the global before the form is closed, so the
                    ' value survives the close.
                    glngIni担当者 = gFrmプリント範囲.glngIni担当者
                    gFrmプリント範囲.Close()
                    Me.Close()

                Case C_F印刷  'Ｆ５（表示）

                    '実行条件チェック
                    If fnc実行条件チェック() = True Then
                        ' subプリント実行処理 fills mdecRec_Cnt; with zero records no viewer is opened.
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            ' Print mode is set before the viewer opens: 1 for this key, 2 for F6
                            ' and 3 after a PDF is written.
                            gintPrintType = 1

                            Dim oFrmRptPrint As mFrmRptPrint
                            oFrmRptPrint = New mFrmRptPrint
                            oFrmRptPrint.ShowDialog()
                            oFrmRptPrint = Nothing
                        End If
                    End If
                Case C_F即印刷  'Ｆ６（印刷）

                    '実行条件チェック
                    If fnc実行条件チェック() = True Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            gintPrintType = 2

                            Dim oFrmRptPrint As mFrmRptPrint
                            oFrmRptPrint = New mFrmRptPrint
                            oFrmRptPrint.ShowDialog()
                            oFrmRptPrint = Nothing
                        End If
                    End If

                Case C_FＰＤＦ  'ＰＤＦファイル出力処理

                    '実行条件チェック
                    If fnc実行条件チェック() = True Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            With gobjCommDB
                                ' Message 28 is put on the panel before the PDF is written, so it
                                ' shows while fncPDFFile_Out runs.
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                            ' The viewer opens only when fncPDFFile_Out returns 0.
                            If fncPDFFile_Out() = 0 Then
                                gintPrintType = 3

                                Dim oFrmRptPrint As mFrmRptPrint
                                oFrmRptPrint = New mFrmRptPrint
                                oFrmRptPrint.ShowDialog()
                                oFrmRptPrint = Nothing
                            End If
                        Else
                            With gobjCommDB
                                ' No records found, so the panel message is cleared.
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If

                    End If
                Case C_FＣＳＶ  'ＣＳＶ出力処理

                    '実行条件チェック
                    If fnc実行条件チェック() = True Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            ' CSV output needs at least one extracted record, the same as the
                            ' other outputs.
                            subＣＳＶ書出処理()
                        Else
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If

            End Select
        End With
        e = 0
    End Sub

    '****************************************************************
    '　機能：実行条件チェック
    '　戻値：True:条件ＯＫ　False:条件ＮＧ
    '****************************************************************

    Private Function fnc実行条件チェック() As Boolean

        ' Starts at True; each failed check shows message 17 on the panel and returns False at
        ' once.
        fnc実行条件チェック = True

        With gFrmプリント範囲
            'エラーチェック
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                Return False
            End If

            '単位チェック
            If .chk1_1.Checked = False And .chk1_2.Checked = False Then
                ' At least one of chk1_1 and chk1_2 must be ticked. Both failures show the same
                ' message 17.
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                Return False
            End If


        End With
    End Function

    '個別レコード→計レコードへの加算

    Private Sub subITEM_To_Total()
        ' The two-element key must match a two-column primary key on each table; Rows.Find throws
        ' if the key count differs.
        Dim varKey(1) As Object

        Dim rowKEI As System.Data.DataRow
        Dim rowITEM As System.Data.DataRow

        Dim intTENPO As Integer
        Dim intCD As Integer

        Dim i As Integer

        '部門計    

        '部門計の値を初期化
        For i = 0 To gdtbMainB.Rows.Count - 1
            rowKEI = gdtbMainB.Rows(i)
            intTENPO = rowKEI.Item("TENPO")
            intCD = rowKEI.Item("CD")
            ' Total rows are zeroed first so that calling this again does not add the detail
            ' amounts a second time.
            If intTENPO = 99999 Then
                rowKEI.Item("EZ_UKEI") = 0
                rowKEI.Item("EZ_DKEI") = 0
                rowKEI.Item("EZAIKO_UKEI") = 0
            End If
        Next

        ' Adds each detail row into the total row (99999, CD). For example, rows (1,10) with
        ' EZ_UKEI 100 and (2,10) with 50 leave (99999,10) at 150.
        For i = 0 To gdtbMainB.Rows.Count - 1
            rowKEI = gdtbMainB.Rows(i)
            intTENPO = rowKEI.Item("TENPO")
            intCD = rowKEI.Item("CD")

            If intTENPO <> 99999 Then
                varKey(0) = 99999 '店計
                varKey(1) = intCD '部門

                rowITEM = gdtbMainB.Rows.Find(varKey)
                ' A detail row whose code has no total row is skipped, and its amounts are not
                ' counted anywhere.
                If rowITEM Is Nothing Then
                    Continue For
                Else
                    ' CDec throws on DBNull, so the three amount columns must hold values in both
                    ' the detail row and the total row.
                    rowITEM.Item("EZ_UKEI") = CDec(rowITEM.Item("EZ_UKEI")) + CDec(rowKEI.Item("EZ_UKEI"))
                    rowITEM.Item("EZ_DKEI") = CDec(rowITEM.Item("EZ_DKEI")) + CDec(rowKEI.Item("EZ_DKEI"))
                    rowITEM.Item("EZAIKO_UKEI") = CDec(rowITEM.Item("EZAIKO_UKEI")) + CDec(rowKEI.Item("EZAIKO_UKEI"))
                End If
            End If
        Next

        'グループ計ーーーーーーーーーーーーーーーー

        For i = 0 To gdtbMainG.Rows.Count - 1
            ' The group table uses the same zero-then-add passes as the department table above.
            rowKEI = gdtbMainG.Rows(i)
            intTENPO = rowKEI.Item("TENPO")
            intCD = rowKEI.Item("CD")
            If intTENPO = 99999 Then
                rowKEI.Item("EZ_UKEI") = 0
                rowKEI.Item("EZ_DKEI") = 0
                rowKEI.Item("EZAIKO_UKEI") = 0
            End If
        Next

        For i = 0 To gdtbMainG.Rows.Count - 1
            rowKEI = gdtbMainG.Rows(i)
            intTENPO = rowKEI.Item("TENPO")
            intCD = rowKEI.Item("CD")

            If intTENPO <> 99999 Then
                varKey(0) = 99999 '店計
                varKey(1) = intCD '部門

                rowITEM = gdtbMainG.Rows.Find(varKey)
                If rowITEM Is Nothing Then
                    Continue For
                Else
                    rowITEM.Item("EZ_UKEI") = CDec(rowITEM.Item("EZ_UKEI")) + CDec(rowKEI.Item("EZ_UKEI"))
                    rowITEM.Item("EZ_DKEI") = CDec(rowITEM.Item("EZ_DKEI")) + CDec(rowKEI.Item("EZ_DKEI"))
                    rowITEM.Item("EZAIKO_UKEI") = CDec(rowITEM.Item("EZAIKO_UKEI")) + CDec(rowKEI.Item("EZAIKO_UKEI"))
                End If
            End If
        Next

        'メーカー計ーーーーーーーーーーーーーーーー

        For i = 0 To gdtbMainD.Rows.Count - 1
            ' The maker table uses the same two passes, keyed by its own code.
            rowKEI = gdtbMainD.Rows(i)
            intTENPO = rowKEI.Item("TENPO")
            intCD = rowKEI.Item("CD")
            If intTENPO = 99999 Then
                rowKEI.Item("EZ_UKEI") = 0
                rowKEI.Item("EZ_DKEI") = 0
                rowKEI.Item("EZAIKO_UKEI") = 0
            End If
        Next

        For i = 0 To gdtbMainD.Rows.Count - 1
            rowKEI = gdtbMainD.Rows(i)
            intTENPO = rowKEI.Item("TENPO")
            intCD = rowKEI.Item("CD")

            If intTENPO <> 99999 Then
                varKey(0) = 99999 '店計
                varKey(1) = intCD 'メーカー

                rowITEM = gdtbMainD.Rows.Find(varKey)

                If rowITEM Is Nothing Then
                    Continue For
                Else
                    rowITEM.Item("EZ_UKEI") = CDec(rowITEM.Item("EZ_UKEI")) + CDec(rowKEI.Item("EZ_UKEI"))
                    rowITEM.Item("EZ_DKEI") = CDec(rowITEM.Item("EZ_DKEI")) + CDec(rowKEI.Item("EZ_DKEI"))
                    rowITEM.Item("EZAIKO_UKEI") = CDec(rowITEM.Item("EZAIKO_UKEI")) + CDec(rowKEI.Item("EZAIKO_UKEI"))
                End If

            End If

        Next

        '店計ーーーーーーーーーーーーーーーー

        For i = 0 To gdtbMainT.Rows.Count - 1
            ' The store table uses the same zeroing, but every store row is then added into one
            ' grand-total row.
            rowKEI = gdtbMainT.Rows(i)
            intTENPO = rowKEI.Item("TENPO")
            intCD = rowKEI.Item("CD")
            If intTENPO = 99999 Then
                rowKEI.Item("EZ_UKEI") = 0
                rowKEI.Item("EZ_DKEI") = 0
                rowKEI.Item("EZAIKO_UKEI") = 0
            End If
        Next

        For i = 0 To gdtbMainT.Rows.Count - 1
            rowKEI = gdtbMainT.Rows(i)
            intTENPO = rowKEI.Item("TENPO")
            intCD = rowKEI.Item("CD")

            If intTENPO <> 99999 Then
                varKey(0) = 99999 '店計
                ' The code part is fixed at 99999 here, so all non-total rows add into
                ' (99999,99999) whatever their CD is.
                varKey(1) = 99999

                rowITEM = gdtbMainT.Rows.Find(varKey)

                If rowITEM Is Nothing Then
                    Continue For
                Else
                    rowITEM.Item("EZ_UKEI") = CDec(rowITEM.Item("EZ_UKEI")) + CDec(rowKEI.Item("EZ_UKEI"))
                    rowITEM.Item("EZ_DKEI") = CDec(rowITEM.Item("EZ_DKEI")) + CDec(rowKEI.Item("EZ_DKEI"))
                    rowITEM.Item("EZAIKO_UKEI") = CDec(rowITEM.Item("EZAIKO_UKEI")) + CDec(rowKEI.Item("EZAIKO_UKEI"))
                End If

            End If

        Next

    End Sub


    'CSV ファイル書込処理

    Private Sub subＣＳＶ書出処理()
        ' Receives the status from the save step; 0 lets the header, titles and data rows be
        ' written.
        Dim intcsvrtn As Integer

        With gobjCommDB
            ' Message 26 is put on the panel before the save dialog step runs.
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        '初期設定
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "ＣＳＶ書出し"
        ' When the last-folder flag is 1 the last folder written to is offered; otherwise the
        ' configured folder is used.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        ' Full-width and half-width spaces are removed from the title. For example, the title "A
        ' B" with program ID P01 gives "AB_P01.csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "_" + gstrPGMID + ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        ' Results come back through fields rather than a return value; the status is read from
        ' mintCSV_Write_Status.
        Call gobjCommDB.pfcCSV_Write_Main()
        intcsvrtn = gobjCommDB.mintCSV_Write_Status

        ' The nesting keeps the order header, then titles, then data; a failure at any step stops
        ' the later steps.
        If intcsvrtn = 0 Then
            'ヘッダー出力
            If fncCSV_Write_Head() = True Then
                'アイテム出力
                If fncCSV_Write_Item() = True Then
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    ' The used folder is stored only after every line is written, so a failed
                    ' write keeps the previous folder.
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    '書き出したフォルダーをロケーションに保存
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If
        ElseIf intcsvrtn = 1 Then
            ' Status 1 maps to message 21, status 2 to message 23, and any other non-zero status
            ' to message 20.
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intcsvrtn = 2 Then
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Writes the first CSV line and then the column titles, and returns False if either write
    ''' fails.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strHead As String

        ' The header line is the space-stripped title followed by the program ID in brackets, for
        ' example "AB(P01)".
        strHead = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "(" + gstrPGMID + ")" + vbCrLf
        ' On failure, message 20 is shown in a message box rather than on the panel.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strHead) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If

    End Function


    'CSV ファイル タイトル行書込み

    Private Function fncCSV_Write_Title() As Boolean
        ' Builds the whole title line as a single comma-joined string, with a comma after every
        ' field.
        Dim i As Integer
        Dim strTitle_Log As String

        fncCSV_Write_Title = True

        strTitle_Log = ""
        ' Names 1 and 2 from C_ヘッダー3 title the store code and store name columns that every data
        ' row starts with.
        i = C_ヘッダー3
        With gudt帳票ヘッダー項目Data(i)

            strTitle_Log = strTitle_Log + .mstrHeaderNm1 + ","
            strTitle_Log = strTitle_Log + .mstrHeaderNm2 + ","

            ' The extra titles follow the code part of each data row: 6 more for type 1, 4 for
            ' type 2, 2 for type 3 and none for type 4. That gives 8, 6, 4 and 2 code columns.
            Select Case gintRbn1_Type
                Case 1
                    strTitle_Log = strTitle_Log + .mstrHeaderNm3 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm4 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm5 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm6 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm7 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm8 + ","

                Case 2
                    strTitle_Log = strTitle_Log + .mstrHeaderNm3 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm4 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm5 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm6 + ","

                Case 3
                    strTitle_Log = strTitle_Log + .mstrHeaderNm3 + ","
                    strTitle_Log = strTitle_Log + .mstrHeaderNm4 + ","

                Case 4

            End Select
        End With

        ' Names 1 to 12 from C_ヘッダー1 and C_ヘッダー2 alternate, adding 24 amount titles. With type 1
        ' the line has 32 fields, each ending in a comma.
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm1 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm2 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm3 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm4 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm5 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm6 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm7 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm8 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm9 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm10 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm10 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm11 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm11 + ","

        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm12 + ","
        strTitle_Log = strTitle_Log + gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm12 + ","

        ' The title line is written with True as the second argument, where the header line used
        ' False; failure shows message 20 in a message box.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTitle_Log) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If

    End Function

    '****************************************************************
    '　機能：ＣＳＶ データーライン書込み
    '　戻値：なし
    '****************************************************************

    Private Function fncCSV_Write_Item() As Boolean

        ' Starts at True, which is also the result when there are no rows to write.
        fncCSV_Write_Item = True

        Dim i As Integer

        Dim vartbl As DataTable
        Dim vardview As DataView

        Dim varKEY(1) As Object
        Dim strLog As String

        Dim rowMaster As System.Data.DataRow
        Dim rowTEN As System.Data.DataRow
        Dim rowSUBD As System.Data.DataRow
        Dim rowSUBG As System.Data.DataRow
        Dim vardatv As System.Data.DataRowView

        Dim intTENPO As Integer
        Dim intSUBD As Integer
        Dim intSUBG As Integer
        Dim strSORTKEY1 As String
        ' Rows are written ordered by store, then SUBT, SUBD, SUBG and code; each chosen table
        ' must have all five columns, or setting the sort fails.
        Const strKEy売上1 As String = "TENPO , SUBT , SUBD ,SUBG , CD "

        Select Case gintRbn1_Type
            Case 1
                vartbl = gdtbMainB
            Case 2
                vartbl = gdtbMainG
            Case 3
                vartbl = gdtbMainD
            Case 4
                vartbl = gdtbMainT
            Case Else
                ' Any other type writes no data rows and still reports success.
                Return True
        End Select

        strSORTKEY1 = strKEy売上1
        vardview = vartbl.DefaultView
        ' The sort is applied to the table's shared DefaultView and is cleared again after the
        ' loop.
        vardview.Sort = strKEy売上1

        With gFrmプリント範囲

            ' The progress maximum counts every row, including total rows that are not written, so
            ' the bar still reaches the end.
            .CntFP.mcntFPintPbar(0) = vartbl.Rows.Count
            .CntFP.mcntFPintPbar(1) = 0

            .CntFP.cntsubFP_Disp(6)

            i = 0
            For Each vardatv In vardview
                rowMaster = vardatv.Row

                .CntFP.mcntFPintPbar(1) = i + 1
                .CntFP.cntsubFP_Disp(6)

                '基本設定（項目のコード部）

                strLog = ""

                intTENPO = rowMaster.Item("TENPO")

                ' Store-total rows (99999) are skipped, but they still advance the progress
                ' counter.
                If intTENPO <> 99999 Then
                    intSUBD = rowMaster.Item("SUBD")
                    intSUBG = rowMaster.Item("SUBG")

                    varKEY(0) = intTENPO
                    ' Store rows in gdtbMainT are found with the store code in both key parts.
                    varKEY(1) = intTENPO
                    rowTEN = gdtbMainT.Rows.Find(varKEY)

                    strLog = strLog + Format(intTENPO, "0") + ","
                    ' A missing store row writes an empty name field, so the column count stays
                    ' fixed.
                    If rowTEN Is Nothing Then
                        strLog = strLog + ","
                    Else
                        strLog = strLog + CStr(rowTEN.Item("NAME")) + ","
                    End If

                    ' Types 1 and 2 add the SUBD code and its name from gdtbMainD, looked up by
                    ' the same store.
                    If gintRbn1_Type = 1 OrElse gintRbn1_Type = 2 Then
                        varKEY(0) = intTENPO
                        varKEY(1) = intSUBD
                        rowSUBD = gdtbMainD.Rows.Find(varKEY)
                        strLog = strLog + Format(intSUBD, "0") + ","
                        If rowSUBD Is Nothing Then
                            strLog = strLog + ","
                        Else
                            strLog = strLog + CStr(rowSUBD.Item("NAME")) + ","
                        End If
                    End If
                    ' Only type 1 adds the SUBG code and its name from gdtbMainG.
                    If gintRbn1_Type = 1 Then
                        varKEY(0) = intTENPO
                        varKEY(1) = intSUBG
                        rowSUBG = gdtbMainG.Rows.Find(varKEY)
                        strLog = strLog + Format(intSUBG, "0") + ","
                        If rowSUBG Is Nothing Then
                            strLog = strLog + ","
                        Else
                            strLog = strLog + CStr(rowSUBG.Item("NAME")) + ","
                        End If
                    End If
                    ' Type 4 writes only the store code and name; the other types end the code
                    ' part with the row's own code and name.
                    If gintRbn1_Type = 1 OrElse gintRbn1_Type = 2 OrElse gintRbn1_Type = 3 Then
                        strLog = strLog + Format(CInt(rowMaster.Item("CD")), "0") + ","
                        strLog = strLog + CStr(rowMaster.Item("NAME")) + ","
                    End If

                    ' Calls the two-argument overload with the code part and the source row; a
                    ' False result stops the loop and becomes the function's result.
                    fncCSV_Write_Item = fncCSV_Write_Item(strLog, rowMaster)
                    If fncCSV_Write_Item = False Then
                        Exit For
                    End If
                End If
                i = i + 1
            Next
        End With

        ' Clears the sort so that other users of the DefaultView see the table order again,
        ' including after an early stop.
        vardview.Sort = Nothing

    End Function

End Class
