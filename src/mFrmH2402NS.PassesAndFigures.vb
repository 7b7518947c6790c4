' Builds a store and department summary of sales, purchases and stock through a sequence of passes
' over one shared detail dialog. gdtbBumonS is first filled with each department's classification
' values. Each pass then calls sub集計明細_共通項目作成, sets a date range and the value and detail slots it
' needs, and shows the dialog modally. Unless the dialog is cancelled, subdtbData_To_dtbMain_Syori
' merges the result into the main tables under a pass code. subgdtbMain_Compute then derives
' ratios and cost figures, department rows first because the roll-ups read their results.
' SubgdtbMain_To_gdtbPrint copies one of four main tables for printing and filters rows by store
' code 99999.
Imports System.Data.SqlClient
Imports System.Math
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Partial Public Class mFrmH2402NS
    Inherits System.Windows.Forms.Form

#Region "集計区分更新"

    ''' <summary>
    ''' Returns True only if all three master reads succeed. Rows are added only for department
    ''' codes that gdtbBumonS does not yet hold, so repeated calls create no duplicates and existing
    ''' BUNRI/DBNRI values are kept.
    ''' </summary>
    Private Function FncgdtbBumonS_Get() As Boolean
        FncgdtbBumonS_Get = True
        Dim dtb部門 As New DataTable
        Dim intn As Integer
        ' A one-value key array for Rows.Find, which needs gdtbBumonS to have a one-column primary
        ' key (BUMON).
        Dim p(0) As Object
        Dim r部門1 As DataRow
        Dim r部門2 As DataRow

        Dim objBumon As clsBUMON.mclsBUMON = gobjBumon

        '----------------------
        '部門マスター付加情報
        '----------------------
        objBumon.mintKaisya = gintIni会社
        If objBumon.FncBUMON_DataTable_Get(dtb部門, True) = True Then
            With dtb部門
                For intn = 0 To .Rows.Count - 1
                    r部門1 = .Rows(intn)

                    p(0) = CInt(r部門1("BUMON"))
                    r部門2 = gdtbBumonS.Rows.Find(p)

                    If r部門2 Is Nothing Then
                        r部門2 = gdtbBumonS.NewRow()

                        r部門2("BUMON") = CInt(r部門1("BUMON"))

                        r部門2("BUNRI") = CInt(r部門1("BUNRI"))
                        r部門2("DBNRI") = CInt(r部門1("DBNRI"))

                        gdtbBumonS.Rows.Add(r部門2)
                    End If
                Next
            End With

            '部門==>部門区分２　格納
            dtb部門.Clear()
            If objBumon.Fnc部門区分２_Get(dtb部門) = True Then
                With dtb部門
                    For intn = 0 To .Rows.Count - 1
                        r部門1 = .Rows(intn)

                        p(0) = CInt(r部門1("BUMON"))
                        r部門2 = gdtbBumonS.Rows.Find(p)

                        ' BKUBN2 is written only for departments already in gdtbBumonS; codes it
                        ' does not hold are skipped.
                        If r部門2 Is Nothing = False Then
                            r部門2("BKUBN2") = CInt(r部門1("BKUBN2"))
                        End If
                    Next
                End With
            Else
                FncgdtbBumonS_Get = False
            End If

            '部門==>部門区分　類別部門（前年度部門）　格納
            dtb部門.Clear()
            If objBumon.FncBUMON_DT_Get_ZKUBN(dtb部門) = True Then
                With dtb部門
                    For intn = 0 To .Rows.Count - 1
                        r部門1 = .Rows(intn)

                        p(0) = CInt(r部門1("BUMON"))
                        r部門2 = gdtbBumonS.Rows.Find(p)

                        If r部門2 Is Nothing = False Then
                            r部門2("ZKUBN") = CInt(r部門1("ZKUBN"))
                        End If
                    Next
                End With
            Else
                FncgdtbBumonS_Get = False
            End If

        Else
            ' When the first read fails, neither of the later reads runs.
            FncgdtbBumonS_Get = False
        End If


        ' Only the local reference is dropped; the shared gobjBumon instance stays in use.
        objBumon = Nothing

    End Function

#End Region

#Region "店別集計"

#Region "本年度データー取得"

    ''' <summary>
    ''' Current-period pass over glngDate_S to glngDate_E with stock, return and budget slots,
    ''' merged under code 1. Returns False only when the dialog is cancelled.
    ''' </summary>
    Private Function Fnc本年データー取得() As Boolean
        Fnc本年データー取得 = True

        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        ' Every pass calls this first on the shared dialog and then switches on only its own
        ' slots.
        sub集計明細_共通項目作成()

        '次在庫　当該　前年度在庫
        objFrm集計明細.gPara基本(1).blnWhereFlag = True             '日付区分
        objFrm集計明細.gPara基本(1).lngFrom = glngDate_S
        objFrm集計明細.gPara基本(1).lngTo = glngDate_E

        objFrm集計明細.gPara取得(53).blnGetFlag = True              '次在庫　売上在庫
        objFrm集計明細.gPara取得(51).blnGetFlag = True              '前年度在庫
        objFrm集計明細.gPara取得(54).blnGetFlag = True              '次在庫　調整在庫
        objFrm集計明細.gPara取得(13).blnGetFlag = True              '返品金額

        objFrm集計明細.gPara明細(1).blnGetFlag = True               '明細　計上
        objFrm集計明細.gPara明細(2).blnGetFlag = True               '　　　　出庫
        objFrm集計明細.gPara明細(3).blnGetFlag = True               '　　　　予算
        objFrm集計明細.gPara明細(4).blnGetFlag = True               '　　　　在庫
        objFrm集計明細.gPara明細(11).blnGetFlag = True              '差引出勤

        ' ShowDialog blocks until the dialog closes; gblnCancel then decides whether anything is
        ' merged.
        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            subdtbData_To_dtbMain_Syori(1)
        Else
            Fnc本年データー取得 = False
        End If

        ' Releases only the local reference; gFrm集計明細 is the same instance reused by every later
        ' pass.
        objFrm集計明細 = Nothing

    End Function

#End Region

#Region "昨年度データー取得"

    ''' <summary>
    ''' Prior-year pass over glngDate_SZ to glngDate_EZ that fetches only slot 51 and detail 4,
    ''' merged under code 2.
    ''' </summary>
    Private Function Fnc昨年データー取得() As Boolean
        Fnc昨年データー取得 = True

        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        sub集計明細_共通項目作成()

        objFrm集計明細.gPara基本(1).blnWhereFlag = True         '日付区分
        objFrm集計明細.gPara基本(1).lngFrom = glngDate_SZ
        objFrm集計明細.gPara基本(1).lngTo = glngDate_EZ

        objFrm集計明細.gPara取得(51).blnGetFlag = True          '前年度在庫

        objFrm集計明細.gPara明細(4).blnGetFlag = True          '在庫

        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            subdtbData_To_dtbMain_Syori(2)
        Else
            Fnc昨年データー取得 = False
        End If

        objFrm集計明細 = Nothing

    End Function

#End Region

#Region "本年度データー取得（売上変更減）"

    ''' <summary>
    ''' Price-change pass for the current period, merged under code 9.
    ''' </summary>
    Private Function Fnc本年データー取得_売変() As Boolean
        Fnc本年データー取得_売変 = True

        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        sub集計明細_共通項目作成()

        '返品区分
        objFrm集計明細.gPara基本(1).blnWhereFlag = True             '日付区分
        objFrm集計明細.gPara基本(1).lngFrom = glngDate_S
        objFrm集計明細.gPara基本(1).lngTo = glngDate_E

        ' Both bounds equal gintFRkubn_Baihen, so the condition selects that single transaction
        ' type.
        objFrm集計明細.gPara基本(40).blnWhereFlag = True            '取引区分
        objFrm集計明細.gPara基本(40).lngFrom = gintFRkubn_Baihen
        objFrm集計明細.gPara基本(40).lngTo = gintFRkubn_Baihen

        objFrm集計明細.gPara取得(19).blnGetFlag = True              '売上変更額
        objFrm集計明細.gPara取得(20).blnGetFlag = True              '売上変更額

        objFrm集計明細.gPara明細(3).blnGetFlag = True               '　　　　予算

        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            subdtbData_To_dtbMain_Syori(9)
        Else
            Fnc本年データー取得_売変 = False
        End If

        objFrm集計明細 = Nothing

    End Function

#End Region

#Region "本年度予算取得"

    ''' <summary>
    ''' Budget pass over glngDate_SY to glngDate_EY, merged under code 3.
    ''' </summary>
    Private Function Fnc本年予算取得() As Boolean
        Fnc本年予算取得 = True

        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        sub集計明細_共通項目作成()

        '次在庫　当該　前年度在庫
        objFrm集計明細.gPara基本(1).blnWhereFlag = True             '日付区分
        objFrm集計明細.gPara基本(1).lngFrom = glngDate_SY
        objFrm集計明細.gPara基本(1).lngTo = glngDate_EY

        objFrm集計明細.gPara取得(27).blnGetFlag = True              '予算

        objFrm集計明細.gPara明細(2).blnGetFlag = True               '　　　　出庫
        objFrm集計明細.gPara明細(4).blnGetFlag = True               '　　　　在庫
        objFrm集計明細.gPara明細(7).blnGetFlag = True               '名入

        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            subdtbData_To_dtbMain_Syori(3)
        Else
            Fnc本年予算取得 = False
        End If

        objFrm集計明細 = Nothing

    End Function

#End Region

#Region "前在庫処理"

    ''' <summary>
    ''' Opening-stock pass. From and To are both glngDate_S, so the range covers a single day.
    ''' Merged under code 11.
    ''' </summary>
    Public Function Fnc前在庫処理() As Boolean
        Fnc前在庫処理 = True

        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        sub集計明細_共通項目作成()

        objFrm集計明細.gPara基本(1).blnWhereFlag = True             '日付区分
        objFrm集計明細.gPara基本(1).lngFrom = glngDate_S
        objFrm集計明細.gPara基本(1).lngTo = glngDate_S

        objFrm集計明細.gPara取得(41).blnGetFlag = True              '移動出庫　当該
        objFrm集計明細.gPara取得(42).blnGetFlag = True              '移動入庫　当該

        objFrm集計明細.gPara取得(01).blnGetFlag = True              '最終原価　当該
        ' Slots 1, 7, 8, 9 and 10 set intTotal41; slots 11 and 12 below set intTotal42 instead.
        objFrm集計明細.gPara取得(01).intTotal41 = 1
        objFrm集計明細.gPara取得(08).blnGetFlag = True              '最終売価　当該
        objFrm集計明細.gPara取得(08).intTotal41 = 1
        objFrm集計明細.gPara取得(07).blnGetFlag = True              '平均原価　他
        objFrm集計明細.gPara取得(07).intTotal41 = 1
        objFrm集計明細.gPara取得(09).blnGetFlag = True              '平均売価　他
        objFrm集計明細.gPara取得(09).intTotal41 = 1
        objFrm集計明細.gPara取得(10).blnGetFlag = True              '最終原価　他
        objFrm集計明細.gPara取得(10).intTotal41 = 1

        objFrm集計明細.gPara取得(11).blnGetFlag = True              '平均売価　他
        objFrm集計明細.gPara取得(11).intTotal42 = 1
        objFrm集計明細.gPara取得(12).blnGetFlag = True              '最終売価　他
        objFrm集計明細.gPara取得(12).intTotal42 = 1

        objFrm集計明細.gPara明細(2).blnGetFlag = True               '　　　　出庫
        objFrm集計明細.gPara明細(3).blnGetFlag = True               '　　　　入庫
        objFrm集計明細.gPara明細(4).blnGetFlag = True               '　　　　在庫
        objFrm集計明細.gPara明細(11).blnGetFlag = True              '差引出勤

        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            subdtbData_To_dtbMain_Syori(11)
        Else
            Fnc前在庫処理 = False
        End If

        objFrm集計明細 = Nothing

    End Function

#End Region

#Region "後在庫処理"

    ''' <summary>
    ''' Closing-stock processing in three steps: a stock pass (code 12), a store read for glngDate_E
    ''' into gdtbTenpoS, and a next-year pass (code 21). It stops and returns False at the first
    ''' step that fails.
    ''' </summary>
    Public Function Fnc後在庫処理() As Boolean
        Fnc後在庫処理 = True

        '集計在庫データーを取得する

        sub集計明細_共通項目作成()

        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細


        ' Unlike the opening pass, the date slot is filled with its where flag off.
        objFrm集計明細.gPara基本(1).blnWhereFlag = False
        objFrm集計明細.gPara基本(1).lngFrom = glngDate_E
        objFrm集計明細.gPara基本(1).lngTo = glngDate_E

        objFrm集計明細.gPara取得(41).blnGetFlag = True              '移動出庫　当該
        objFrm集計明細.gPara取得(42).blnGetFlag = True              '移動入庫　当該

        objFrm集計明細.gPara取得(01).blnGetFlag = True              '最終原価　当該
        objFrm集計明細.gPara取得(01).intTotal41 = 1
        objFrm集計明細.gPara取得(08).blnGetFlag = True              '最終売価　当該
        objFrm集計明細.gPara取得(08).intTotal41 = 1
        objFrm集計明細.gPara取得(07).blnGetFlag = True              '平均原価　他
        objFrm集計明細.gPara取得(07).intTotal41 = 1
        objFrm集計明細.gPara取得(09).blnGetFlag = True              '平均売価　他
        objFrm集計明細.gPara取得(09).intTotal41 = 1
        objFrm集計明細.gPara取得(10).blnGetFlag = True              '最終原価　他
        objFrm集計明細.gPara取得(10).intTotal41 = 1

        objFrm集計明細.gPara取得(11).blnGetFlag = True              '平均売価　他
        objFrm集計明細.gPara取得(11).intTotal42 = 1
        objFrm集計明細.gPara取得(12).blnGetFlag = True              '最終売価　他
        objFrm集計明細.gPara取得(12).intTotal42 = 1

        objFrm集計明細.gPara明細(2).blnGetFlag = True               '　　　　出庫
        objFrm集計明細.gPara明細(3).blnGetFlag = True               '　　　　入庫
        objFrm集計明細.gPara明細(4).blnGetFlag = True               '　　　　在庫
        objFrm集計明細.gPara明細(11).blnGetFlag = True              '差引出勤

        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            subdtbData_To_dtbMain_Syori(12)
        Else
            Fnc後在庫処理 = False
        End If

        If Fnc後在庫処理 = True Then
            Dim objTanri As clsTANRI.mclsTANRI = gobjTanri

            objTanri.mintKAISYA = gintIni会社

            ' The store read's result replaces the return value, so a failed read also stops the
            ' second pass.
            Fnc後在庫処理 = objTanri.FncTANRI_TENPO_Get(glngDate_E, gdtbTenpoS)

            objTanri = Nothing

        End If

        If Fnc後在庫処理 = False Then Exit Function


        '翌年度在庫　及び　次年度計上
        sub集計明細_共通項目作成()

        objFrm集計明細.gPara基本(1).blnWhereFlag = True             '日付区分
        objFrm集計明細.gPara基本(1).lngFrom = glngDate_E
        objFrm集計明細.gPara基本(1).lngTo = glngDate_E

        objFrm集計明細.gPara取得(04).blnGetFlag = True              '翌年度在庫
        objFrm集計明細.gPara明細(2).blnGetFlag = True               '出庫
        objFrm集計明細.gPara明細(3).blnGetFlag = True               '入庫

        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            subdtbData_To_dtbMain_Syori(21)
        Else
            Fnc後在庫処理 = False
        End If

        objFrm集計明細 = Nothing

    End Function

#End Region

#Region "データー計算"

    ''' <summary>
    ''' The order matters. Department rows other than store 99999 are computed first with blnBumon
    ''' True. The two roll-ups read their SZAIKO_DKEI, EZAIKO_DKEI and UR_DKEI values. Only then are
    ''' the 99999 rows and the G, D and T tables computed without the department steps.
    ''' </summary>
    Private Sub subgdtbMain_Compute()
        Dim intCntR As Integer
        Dim r行 As DataRow
        Dim intTEN As Integer

        With gdtbMainB
            For intCntR = 0 To .Rows.Count - 1
                r行 = .Rows(intCntR)
                intTEN = CInt(r行("TENPO"))

                ' Rows for store 99999 are left until after the roll-ups.
                If intTEN <> 99999 Then
                    gdtbMain_Data_Compute(r行, True)
                End If
            Next
        End With

        Call subBumon_To_ALLBumon()
        Call subBumon_To_BunriDbnriTenpo()

        With gdtbMainB
            For intCntR = 0 To .Rows.Count - 1
                r行 = .Rows(intCntR)
                intTEN = CInt(r行("TENPO"))
                If intTEN = 99999 Then
                    gdtbMain_Data_Compute(r行, False)
                End If
            Next
        End With

        With gdtbMainG
            For intCntR = 0 To .Rows.Count - 1

                r行 = .Rows(intCntR)
                gdtbMain_Data_Compute(r行, False)

            Next
        End With

        With gdtbMainD
            For intCntR = 0 To .Rows.Count - 1

                r行 = .Rows(intCntR)
                gdtbMain_Data_Compute(r行, False)

            Next
        End With

        With gdtbMainT
            For intCntR = 0 To .Rows.Count - 1

                r行 = .Rows(intCntR)
                gdtbMain_Data_Compute(r行, False)

            Next
        End With

    End Sub

    ''' <summary>
    ''' Ratio columns are written as formatted strings. Each ratio writes "0" unless both numerator
    ''' and denominator are positive, so negative values also give "0". Example: UR_URKEI 150000 and
    ''' UR_YOSAN 120000 give UR_YOSAN_HI "125.0".
    ''' </summary>
    Private Sub gdtbMain_Data_Compute(ByRef Row As DataRow, ByVal blnBumon As Boolean)
        Dim intZKUBN As Integer
        Dim Uriage As Decimal = 0
        Dim Yosan As Decimal = 0
        Dim Kosu As Decimal = 0
        Dim Ritu As Decimal
        Dim Kei As Decimal
        Dim p(1) As Object
        Dim p1(0) As Object
        Dim Row明細 As DataRow

        '■類別部門の取得

        If blnBumon = True Then
            ' If the department is not in gdtbBumonS, intZKUBN stays 0 and the normal cost formula
            ' applies below.
            p1(0) = CInt(Row("CD"))
            Row明細 = gdtbBumonS.Rows.Find(p1)
            If Row明細 Is Nothing = False Then
                intZKUBN = CInt(Row明細("ZKUBN"))
            End If
        End If

        '■単価
        Uriage = CDec(Row("UR_URKEI"))
        Kosu = CDec(Row("UR_KOSU"))

        If Uriage > 0 And Kosu > 0 Then
            ' The "0" format drops the fraction, e.g. 1000 / 3 gives "333".
            Row("UR_TAN") = Format(Uriage / Kosu, "0")
        Else
            Row("UR_TAN") = "0"
        End If

        '売上比
        p(0) = CInt(Row("TENPO"))
        ' Both key values are the row's TENPO, so Find needs a two-column key on gdtbMainT and
        ' matches the row whose key parts both equal this store. Example: 30000 against a total of
        ' 120000 gives UR_HI "25.0".
        p(1) = CInt(Row("TENPO"))

        Row明細 = gdtbMainT.Rows.Find(p)

        If Row明細 Is Nothing = True Then
            Row("UR_HI") = "0"
        Else

            Uriage = CDec(Row("UR_URKEI"))
            Kei = CDec(Row明細("UR_URKEI"))
            If Uriage > 0 And Kei > 0 Then
                Row("UR_HI") = Format(Uriage / Kei * 100, "0.0")    '売上
            Else
                Row("UR_HI") = "0"
            End If

        End If

        '売上予算比
        Uriage = CDec(Row("UR_URKEI"))
        Yosan = CDec(Row("UR_YOSAN"))

        If Uriage > 0 And Yosan > 0 Then
            Row("UR_YOSAN_HI") = Format(Uriage / Yosan * 100, "0.0")    '売上予算比
        Else
            Row("UR_YOSAN_HI") = "0"

        End If

        '売上前年比
        Uriage = CDec(Row("UR_URKEI"))
        Kei = CDec(Row("UR_KEI_Z"))  '合計用

        If Uriage > 0 And Kei > 0 Then
            Row("UR_KEI_Z_HI") = Format(Uriage / Kei * 100, "0.0")    '前年比（合計用）
        Else
            Row("UR_KEI_Z_HI") = "0"
        End If

        '値引と売上比
        Uriage = CDec(Row("UR_NEBIK"))
        Kei = CDec(Row("UR_URKEI"))

        If Uriage > 0 And Kei > 0 Then
            Row("UR_NEBIK_RITU") = Format(Uriage / Kei * 100, "0.0")    '値引率
        Else
            Row("UR_NEBIK_RITU") = "0"
        End If

        '【仕入予算比】----------------------------
        '売上（仕入）
        Kei = CDec(Row("SI_UKEI"))                          '計上
        ' The base depends on the two type selections. Example for type 1 and 2: SI_UKEI 100000 +
        ' ID_UKEI 20000 + (-5000 × -1) = 125000. Any unmatched combination keeps SI_UKEI alone.
        Select Case gintRbn2_Type
            Case 1
                Select Case gintRbn3_Type
                    Case 1      '純売上
                        Kei = CDec(Row("SI_UKEI")) + CDec(Row("ID_UKEI"))
                    Case 2      '総売上
                        Kei = CDec(Row("SI_UKEI")) + CDec(Row("ID_UKEI")) + CDec(Row("SI_BAIHEN")) * (-1)
                End Select
            Case 2
                Select Case gintRbn3_Type
                    Case 1      '純売上
                        Kei = CDec(Row("SI_UKEI"))
                    Case Else   '総売上
                        Kei = CDec(Row("SI_UKEI")) + CDec(Row("SI_BAIHEN")) * (-1)
                End Select
        End Select

        Yosan = CDec(Row("SI_YOSAN"))                           '仕入・予算

        If Kei > 0 And Yosan > 0 Then
            Row("SI_YOSAN_HI") = Format(Kei / Yosan * 100, "0.0")
        Else
            Row("SI_YOSAN_HI") = "0"
        End If

        '【差引売上在庫（原単価）／売上】----------------------------
        Kei = CDec(Row("SI_DKEI"))
        Uriage = CDec(Row("SI_UKEI"))

        Select Case gintRbn2_Type
            Case 1      '単価
                Kei = CDec(Row("SI_DKEI")) + CDec(Row("ID_DKEI"))
                Uriage = CDec(Row("SI_UKEI")) + CDec(Row("ID_UKEI"))
        End Select

        Select Case gintRbn3_Type
            Case 1      '純売上
                Uriage = CDec(Row("SI_UKEI")) + CDec(Row("SI_BAIHEN"))
        End Select

        If Kei > 0 And Uriage > 0 Then
            Row("SI_NEIRE") = Format(100 - (Kei / Uriage * 100), "0.0")
        Else
            Row("SI_NEIRE") = "0"
        End If

        ' Department rows only. Opening and closing stock cost are priced from the cost-to-selling
        ' ratio of SZ/EZ. Example: SZ_DKEI 60000 / SZ_UKEI 100000 = 0.6, and SZAIKO_UKEI 50000 ×
        ' 0.6 = 30000 is passed to sub4Out5In with type 1 and 0 digits.
        If blnBumon = True Then         '■部門

            Kei = CDec(Row("SZ_DKEI"))
            Uriage = CDec(Row("SZ_UKEI"))

            ' A zero cost or selling value would divide by zero or give a zero ratio, so SZ_DKEI
            ' is copied unchanged.
            If Kei = 0 Or Uriage = 0 Then
                Ritu = 0
                Row("SZAIKO_DKEI") = Row("SZ_DKEI")
            Else
                Ritu = Kei / Uriage
                With gobj4out5in
                    .mdecInData = CDec(Row("SZAIKO_UKEI")) * Ritu
                    .mintInType = 1
                    .mintInKETA = 0
                    .sub4Out5In()
                    Row("SZAIKO_DKEI") = .mdecOutData
                End With
            End If

            Kei = CDec(Row("EZ_DKEI"))
            Uriage = CDec(Row("EZ_UKEI"))

            If Kei = 0 Or Uriage = 0 Then
                Ritu = 0
                Row("EZAIKO_DKEI") = Row("EZ_DKEI")
            Else
                Ritu = Kei / Uriage
                With gobj4out5in
                    .mdecInData = CDec(Row("EZAIKO_UKEI")) * Ritu
                    .mintInType = 1
                    .mintInKETA = 0
                    .sub4Out5In()
                    Row("EZAIKO_DKEI") = .mdecOutData
                End With
            End If

        End If

        '内消費税にする
        Row("ZA_DKEI") = Int(CDec(Row("EZAIKO_DKEI")))
        Row("ZA_UKEI") = CDec(Row("EZAIKO_UKEI"))

        If blnBumon = True Then         '■部門
            ' For ZKUBN 2, cost is set equal to sales, so gross profit comes out 0. Non-department
            ' rows keep the UR_DKEI they already hold.
            If intZKUBN = 2 Then
                '青果類別分

                Row("UR_DKEI") = CDec(Row("UR_URKEI"))
            Else
                Select Case gintRbn2_Type
                    Case 1
                        ' Cost of sales is opening stock plus purchases (plus ID_DKEI for type 1)
                        ' minus closing stock, truncated. Example: 30000 + 80000 - 25000 = 85000.
                        Row("UR_DKEI") = Int(CDec(Row("SZAIKO_DKEI")) + CDec(Row("SI_DKEI")) + CDec(Row("ID_DKEI")) - CDec(Row("EZAIKO_DKEI")))
                    Case Else
                        Row("UR_DKEI") = Int(CDec(Row("SZAIKO_DKEI")) + CDec(Row("SI_DKEI")) - CDec(Row("EZAIKO_DKEI")))
                End Select

            End If
        End If

        '粗利益
        Row("UR_SORI") = CDec(Row("UR_URKEI")) - CDec(Row("UR_DKEI"))

        '粗利益率
        Uriage = CDec(Row("UR_SORI"))
        Kei = CDec(Row("UR_URKEI"))
        If Uriage > 0 And Kei > 0 Then
            Row("UR_SORI_RITU") = Format(Uriage / Kei * 100, "0.0")
        Else
            Row("UR_SORI_RITU") = "0"
        End If


        '粗利益予算比
        Uriage = CDec(Row("UR_SORI"))
        Yosan = CDec(Row("SO_YOSAN"))

        If Uriage > 0 And Yosan > 0 Then
            Row("SO_YOSAN_HI") = Format(Uriage / Yosan * 100, "0.0")
        Else
            Row("SO_YOSAN_HI") = "0"

        End If

        '在庫日数

        Uriage = CDec(Row("UR_DKEI"))
        ' Stock days divide closing stock cost by daily cost of sales. Example: UR_DKEI 300000
        ' over 30 days is 10000 a day, and ZA_DKEI 50000 then gives "5.0".
        Kosu = gintDiffDate
        If Uriage > 0 And Kosu > 0 Then
            p(0) = CDec(Uriage / Kosu)
        Else
            p(0) = CDec(0)
        End If

        Uriage = CDec(Row("ZA_DKEI"))
        Kosu = CDec(p(0))

        If Uriage > 0 And Kosu > 0 Then
            Row("ZAI_DAY") = Format(Uriage / Kosu, "0.0")
        Else
            Row("ZAI_DAY") = "0"
        End If

        '回転日数

        Uriage = 365
        ' Reads back the one-decimal ZAI_DAY string, so turnover uses the rounded value, e.g. 365
        ' / 5.0 gives "73.0".
        Kosu = CDec(Row("ZAI_DAY"))
        If Uriage > 0 And Kosu > 0 Then
            Row("KAITEN") = Format(Uriage / Kosu, "0.0")
        Else
            Row("KAITEN") = "0.0"
        End If

    End Sub

    ''' <summary>
    ''' Copies the table picked by gintRbn1_Type (1 B, 2 G, 3 D, 4 T) into gdtbPrint; any other
    ''' value leaves it empty.
    ''' </summary>
    Private Sub SubgdtbMain_To_gdtbPrint()
        gdtbPrint.Clear()

        Dim intCntR As Integer
        Dim Row As DataRow

        Select Case gintRbn1_Type
            Case 1
                With gdtbMainB
                    For intCntR = 0 To .Rows.Count - 1
                        Row = .Rows(intCntR)
                        gdtbPrint.ImportRow(Row)
                    Next
                End With
            Case 2
                With gdtbMainG
                    For intCntR = 0 To .Rows.Count - 1
                        Row = .Rows(intCntR)
                        gdtbPrint.ImportRow(Row)
                    Next
                End With
            Case 3
                With gdtbMainD
                    For intCntR = 0 To .Rows.Count - 1
                        Row = .Rows(intCntR)
                        gdtbPrint.ImportRow(Row)
                    Next
                End With
            Case 4
                With gdtbMainT
                    For intCntR = 0 To .Rows.Count - 1
                        Row = .Rows(intCntR)
                        gdtbPrint.ImportRow(Row)
                    Next
                End With
        End Select

        Dim intTEN As Integer
        With gdtbPrint
            ' Walks backward because Remove shifts later rows down, and a forward loop would skip
            ' the row after each one removed.
            For intCntR = .Rows.Count - 1 To 0 Step -1
                Row = .Rows(intCntR)
                intTEN = CInt(Row("TENPO"))

                ' When only the item flag is set, 99999 rows are dropped. When only the all-store
                ' flag is set, only 99999 rows are kept. The other two combinations keep every
                ' row.
                If gblnItemTenpo = True And gblnAllTenpo = False Then       '取引先店別集計で
                                                                            '全店表示でない切
                    If intTEN = 99999 Then
                        .Rows.Remove(Row)
                    End If
                End If

                If gblnItemTenpo = False And gblnAllTenpo = True Then       '取引先店別集計でない或
                                                                            '全店表示する時
                    If intTEN <> 99999 Then
                        .Rows.Remove(Row)
                    End If
                End If

            Next
        End With

    End Sub

#End Region

#Region "工場データー詰込み"


    ''' <summary>
    ''' For each department row, loads the shared gItemData with the SUBG/SUBD/SUBT keys and three
    ''' cost figures, then subgdtbMain_Data_Set_BDT consumes them. Because gItemData is overwritten
    ''' each time, the call must follow all six assignments. The 99999 rows are included although
    ''' their costs are not yet recomputed at this point.
    ''' </summary>
    Private Sub subBumon_To_BunriDbnriTenpo()
        Dim intCntR As Integer

        Dim Row As DataRow

        With gdtbMainB
            For intCntR = 0 To .Rows.Count - 1
                Row = .Rows(intCntR)

                gItemData.intBunri = CInt(Row("SUBG"))
                gItemData.intDbnri = CInt(Row("SUBD"))
                gItemData.intTENPO = CInt(Row("SUBT"))

                gItemData.decSzaiko_D = CDec(Row("SZAIKO_DKEI"))
                gItemData.decEzaiko_D = CDec(Row("EZAIKO_DKEI"))
                gItemData.decUr_Dkei = CDec(Row("UR_DKEI"))

                subgdtbMain_Data_Set_BDT()          '部門と分類データーをセットする

            Next

        End With

    End Sub

#End Region


#End Region

End Class
