Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' 部門別商品管理報告書: one detail of two lines per row of gdtbPrint, in its order. The codes and
''' names the 印字区分 shows come first, then the 24 figures of fncCSV_Write_Item, figure 2k-1 over
''' figure 2k under the headings of gudt帳票ヘッダー項目Data(1) over (2).
''' </summary>
Public Class rptH2402NS
    Inherits SectionReport

    ''' <summary>
    ''' Header and detail take their positions from these shared sizes, so a heading sits in the
    ''' same column as the figures below it.
    ''' </summary>
    Private Const C_行高 As Single = 16
    Private Const C_コード幅 As Single = 48
    Private Const C_名称幅 As Single = 102
    Private Const C_数値左 As Single = 330
    Private Const C_数値幅 As Single = 63

    Private txtTitle As TextBox
    Private txtPeriod As TextBox
    Private txtKubun As TextBox
    Private txtPage As TextBox
    ''' <summary>(0..7): store, 大分類, グループ, 部門 code and name, two a line.</summary>
    Private txtHeadCode(7) As TextBox
    ''' <summary>
    ''' Slots 0 to 23 follow the order of FncFigures. An even slot k is the upper line of column k\2
    ''' and the odd slot after it is the lower line.
    ''' </summary>
    Private txtHeadFig(23) As TextBox
    Private txtCode(7) As TextBox
    Private txtFig(23) As TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        txtTitle = New TextBox("txtTitle", 0, 0, 500, 28) With {.FontSize = 14, .Bold = True}
        txtPeriod = New TextBox("txtPeriod", 520, 4, 280, 20)
        txtKubun = New TextBox("txtKubun", 800, 4, 160, 20)
        txtPage = New TextBox("txtPage", 960, 4, 129, 20) With {.Alignment = StringAlignment.Far}
        PageHeader.Controls.AddRange({txtTitle, txtPeriod, txtKubun, txtPage})
        subMake(PageHeader, txtHeadCode, txtHeadFig, 36, "txtHead")
        PageHeader.Height = 36 + C_行高 * 2 + 8
        subMake(Detail, txtCode, txtFig, 0, "txt")
        Detail.Height = C_行高 * 2 + 2
        AddHandler PageHeader.Format, AddressOf PageHeader_Format
        AddHandler Detail.Format, AddressOf Detail_Format
    End Sub

    ''' <summary>
    ''' Builds the same 8 code/name boxes and 24 figure boxes in the given section, starting sngTop
    ''' down. This makes the page-header headings and the detail values share one grid.
    ''' </summary>
    Private Sub subMake(ByVal sec As Section, ByVal txtCodes() As TextBox, ByVal txtFigs() As TextBox, ByVal sngTop As Single, ByVal strName As String)
        For i As Integer = 0 To 7
            ' The boxes form a 2 by 2 grid of code/name pairs. For example, i=0 is at left 0, i=1
            ' at 48, i=2 at 150 and i=3 at 198, and i=4 to 7 repeat those lefts one line lower
            ' because i\4 is 1 for them.
            Dim sngLeft As Single = ((i \ 2) Mod 2) * (C_コード幅 + C_名称幅) + (i Mod 2) * C_コード幅
            txtCodes(i) = New TextBox(strName & "Code" & i, sngLeft, sngTop + (i \ 4) * C_行高, If(i Mod 2 = 0, C_コード幅, C_名称幅), C_行高) With {.FontSize = 8}
        Next
        For k As Integer = 0 To 23
            ' Column k\2 starts at 330 + 63*(k\2), and each box is 3 units narrower than the pitch
            ' to leave a gap. Column 11 runs from 1023 to 1083.
            txtFigs(k) = New TextBox(strName & "Fig" & k, C_数値左 + (k \ 2) * C_数値幅, sngTop + (k Mod 2) * C_行高, C_数値幅 - 3, C_行高) With {.FontSize = 7.5F, .Alignment = StringAlignment.Far}
        Next
        sec.Controls.AddRange(txtCodes)
        sec.Controls.AddRange(txtFigs)
    End Sub

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs)
        txtTitle.Text = gHeaderTitle
        ' The "0000/00/00" pattern slashes an 8-digit number. For example, 12345678 prints as
        ' "1234/56/78".
        txtPeriod.Text = "期間: " & Format(glngDate_S, "0000/00/00") & " ～ " & Format(glngDate_E, "0000/00/00")
        Dim strKubun As String = ""
        ' Reads field mstrchkNm1 to mstrchkNm8 of radio group 1 by reflection, so the label
        ' matches the chosen option's caption. Any type outside 1 to 8 leaves the label empty.
        If gintRbn1_Type >= 1 AndAlso gintRbn1_Type <= 8 Then
            strKubun = CStr(GetType(Frmプリント範囲.mFrmプリント範囲.チェックボックス項目).GetField("mstrchkNm" & gintRbn1_Type).GetValue(gudtラジオボックス項目Data(C_ラジオ1)))
        End If
        txtKubun.Text = "印字区分: " & strKubun
        txtPage.Text = "P." & PageNumber

        Dim strHead() As String = FncHeader(gudt帳票ヘッダー項目Data(C_ヘッダー3))
        For i As Integer = 0 To 7
            txtHeadCode(i).Text = If(FncShown(i), Trim(strHead(i)), "")
        Next
        Dim strFig1() As String = FncHeader(gudt帳票ヘッダー項目Data(C_ヘッダー1))
        Dim strFig2() As String = FncHeader(gudt帳票ヘッダー項目Data(C_ヘッダー2))
        ' Each header array holds 12 names. Name k of header 1 goes in the upper box of column k
        ' and name k of header 2 in the lower box.
        For k As Integer = 0 To 11
            txtHeadFig(k * 2).Text = Trim(strFig1(k))
            txtHeadFig(k * 2 + 1).Text = Trim(strFig2(k))
        Next
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs)
        Dim Row As DataRow = CurrentRow
        Dim intTENPO As Integer = CInt(Row("TENPO"))
        ' Each store name comes from the total table with the key (store, store), and each group
        ' name comes from its own table with the key (store, code). A missing row gives an empty
        ' name instead of an error. CDec and CStr are not used here, but CInt and CStr throw if a
        ' column is DBNull.
        Dim strCode() As String = {Format(intTENPO, "0"), FncName(gdtbMainT, intTENPO, intTENPO),
                                   Format(CInt(Row("SUBD")), "0"), FncName(gdtbMainD, intTENPO, CInt(Row("SUBD"))),
                                   Format(CInt(Row("SUBG")), "0"), FncName(gdtbMainG, intTENPO, CInt(Row("SUBG"))),
                                   Format(CInt(Row("CD")), "0"), CStr(Row("NAME"))}
        ' Type 2 moves the department into the third pair and type 3 moves it into the second
        ' pair. Together with FncShown, the department then appears straight after the levels that
        ' type keeps, with no gap.
        If gintRbn1_Type = 2 Then strCode(4) = strCode(6) : strCode(5) = strCode(7)
        If gintRbn1_Type = 3 Then strCode(2) = strCode(6) : strCode(3) = strCode(7)
        For i As Integer = 0 To 7
            txtCode(i).Text = If(FncShown(i), strCode(i), "")
        Next
        Dim strFig() As String = FncFigures(Row)
        For k As Integer = 0 To 23
            txtFig(k).Text = strFig(k)
        Next
    End Sub

    ''' <summary>Whether code/name slot i shows for the 印字区分 (the headings fncCSV_Write_Title writes).</summary>
    Private Shared Function FncShown(ByVal i As Integer) As Boolean
        ' Shown counts by type: 1 shows all 8 slots, 2 shows the first 6, 3 shows the first 4 and
        ' 4 shows only the store. Any other type hides every code and name.
        Select Case gintRbn1_Type
            Case 1 : Return True
            Case 2 : Return i < 6
            Case 3 : Return i < 4
            Case 4 : Return i < 2
        End Select
        Return False
    End Function

    Private Shared Function FncHeader(ByVal udt As 帳票ヘッダー項目) As String()
        With udt
            Return {.mstrHeaderNm1, .mstrHeaderNm2, .mstrHeaderNm3, .mstrHeaderNm4, .mstrHeaderNm5, .mstrHeaderNm6,
                    .mstrHeaderNm7, .mstrHeaderNm8, .mstrHeaderNm9, .mstrHeaderNm10, .mstrHeaderNm11, .mstrHeaderNm12}
        End With
    End Function

    Private Shared Function FncName(ByVal dtb As DataTable, ByVal intTENPO As Integer, ByVal intCD As Integer) As String
        ' This key lookup works only if the table's primary key is the two columns (store, code).
        Dim row As DataRow = dtb.Rows.Find(New Object() {intTENPO, intCD})
        If row Is Nothing Then Return ""
        Return CStr(row("NAME"))
    End Function

    ''' <summary>The 24 figures of fncCSV_Write_Item, with its 仕入に振替 / 仕入に売変 rules.</summary>
    Public Shared Function FncFigures(ByVal Row As DataRow) As String()
        Dim fig(23) As String
        ' Amounts get thousands separators, for example 1234567 prints as "1,234,567". Ratio
        ' columns are printed as stored through CStr, without this format.
        Dim Amt As Func(Of Decimal, String) = Function(decValue) Format(decValue, "#,##0")
        ' CDec throws if the column is DBNull, so each amount column used here must hold a number.
        Dim D As Func(Of String, Decimal) = Function(strCol) CDec(Row(strCol))
        fig(0) = Amt(D("UR_URKEI")) : fig(1) = Amt(D("UR_KOSU"))
        fig(2) = Amt(D("UR_TAN")) : fig(3) = CStr(Row("UR_HI"))
        fig(4) = Amt(D("UR_YOSAN")) : fig(5) = Amt(D("UR_KEI_Z"))
        fig(6) = CStr(Row("UR_YOSAN_HI")) : fig(7) = CStr(Row("UR_KEI_Z_HI"))
        fig(8) = Amt(D("UR_NEBIK")) : fig(9) = CStr(Row("UR_NEBIK_RITU"))
        fig(10) = Amt(D("UR_SORI")) : fig(11) = CStr(Row("UR_SORI_RITU"))
        fig(12) = CStr(Row("SO_YOSAN_HI")) : fig(13) = Amt(D("SI_BAIHEN") + D("FU_BAIHEN"))
        fig(14) = "" : fig(15) = ""
        ' The purchase pair is left blank when gintRbn2_Type is not 1 or 2. The sales-price
        ' purchase figure 14 is also blank when gintRbn3_Type is not 1 or 2.
        Select Case gintRbn2_Type
            Case 1
                If gintRbn3_Type = 1 Then fig(14) = Amt(D("SI_UKEI") + D("ID_UKEI"))
                ' Type 2 takes the purchase markdown off the sales-price purchases. For example,
                ' SI_UKEI 1000, ID_UKEI 200 and SI_BAIHEN 50 give "1,150" here, against "1,200"
                ' under type 1.
                If gintRbn3_Type = 2 Then fig(14) = Amt(D("SI_UKEI") + D("ID_UKEI") + D("SI_BAIHEN") * (-1))
                fig(15) = Amt(D("SI_DKEI") + D("ID_DKEI"))
            Case 2
                If gintRbn3_Type = 1 Then fig(14) = Amt(D("SI_UKEI"))
                If gintRbn3_Type = 2 Then fig(14) = Amt(D("SI_UKEI") + D("SI_BAIHEN") * (-1))
                fig(15) = Amt(D("SI_DKEI"))
        End Select
        fig(16) = CStr(Row("SI_YOSAN_HI")) : fig(17) = CStr(Row("SI_NEIRE"))
        ' The sales-price transfer figure has FU_BAIHEN taken off, while figure 13 adds it to
        ' SI_BAIHEN.
        fig(18) = Amt(D("ID_UKEI") - D("FU_BAIHEN")) : fig(19) = Amt(D("ID_DKEI"))
        fig(20) = Amt(D("ZA_UKEI")) : fig(21) = Amt(D("ZA_DKEI"))
        fig(22) = Amt(D("ZAI_DAY")) : fig(23) = CStr(Row("KAITEN"))
        Return fig
    End Function

End Class
