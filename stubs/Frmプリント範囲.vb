' Stand-in for the suite's print-range dialog (Frmプリント範囲): lays out the items, check and
' radio groups the program hands in, checks what is typed, and raises the program's events.
Imports System.Reflection
Imports Oracle.DataAccess.Client

Namespace Frmプリント範囲

    ''' <summary>The header panel: title, program id, version, store, terminal, staff, printer.</summary>
    Public Class cntHeader
        Inherits Panel

        Public mcntHP_NAME(11) As String
        Public ReadOnly lblTitle As New Label
        Public ReadOnly lblInfo As New Label

        Public Sub New()
            Me.Size = New Size(980, 64)
            lblTitle.SetBounds(8, 4, 960, 28)
            lblTitle.Font = New Font(SystemFonts.DefaultFont.FontFamily, 14, FontStyle.Bold)
            lblInfo.SetBounds(8, 36, 960, 22)
            Controls.Add(lblTitle)
            Controls.Add(lblInfo)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            lblTitle.Text = mcntHP_NAME(0)
            lblInfo.Text = String.Join("  ", mcntHP_NAME, 1, 11).Trim()
        End Sub
    End Class

    ''' <summary>A list of master codes to tick, shown in place of an item's From/To boxes.</summary>
    Public MustInherit Class cntCodeList
        Inherits CheckedListBox

        Public Sub subLoad(ByVal dt As DataTable)
            Items.Clear()
            Dim intCd(dt.Rows.Count - 1) As Integer
            For i As Integer = 0 To dt.Rows.Count - 1
                intCd(i) = CInt(dt.Rows(i)(0))
                Items.Add(intCd(i) & " " & dt.Rows(i)("NM").ToString, False)
            Next
            subInit(intCd)
        End Sub

        Protected Overrides Sub OnItemCheck(ByVal ice As ItemCheckEventArgs)
            MyBase.OnItemCheck(ice)
            subSet(ice.Index, ice.NewValue = CheckState.Checked)
        End Sub

        Protected MustOverride Sub subInit(ByVal intCd() As Integer)
        Protected MustOverride Sub subSet(ByVal intIndex As Integer, ByVal blnSel As Boolean)
    End Class

    Public Class mFrm店舗選択
        Inherits cntCodeList

        Public Structure TENPO_SET
            Public blnTSEL As Boolean
            Public intCd As Integer
        End Structure

        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As TENPO_SET = {}

        Protected Overrides Sub subInit(ByVal intCd() As Integer)
            mintTenpo_Max = intCd.Length
            ReDim mudtTENPO_SET(intCd.Length - 1)
            For i As Integer = 0 To intCd.Length - 1
                mudtTENPO_SET(i).intCd = intCd(i)
            Next
        End Sub

        Protected Overrides Sub subSet(ByVal intIndex As Integer, ByVal blnSel As Boolean)
            mudtTENPO_SET(intIndex).blnTSEL = blnSel
        End Sub
    End Class

    Public Class mFrm部門選択
        Inherits cntCodeList

        Public Structure BUMON_SET
            Public blnBSEL As Boolean
            Public intCd As Integer
        End Structure

        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As BUMON_SET = {}

        Protected Overrides Sub subInit(ByVal intCd() As Integer)
            mintBumon_Max = intCd.Length
            ReDim mudtBUMON_SET(intCd.Length - 1)
            For i As Integer = 0 To intCd.Length - 1
                mudtBUMON_SET(i).intCd = intCd(i)
            Next
        End Sub

        Protected Overrides Sub subSet(ByVal intIndex As Integer, ByVal blnSel As Boolean)
            mudtBUMON_SET(intIndex).blnBSEL = blnSel
        End Sub
    End Class

    Public Structure 選択項目
        Public blnSEL As Boolean
        Public intCd As Integer
    End Structure

    ''' <summary>Supplier, maker and season choices: this program shows none of them.</summary>
    Public Class mFrm仕入選択
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As 選択項目 = {}
    End Class

    Public Class mFrmメーカー選択
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As 選択項目 = {}
    End Class

    Public Class mFrm季節選択
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As 選択項目 = {}
    End Class

    Public Class mFrmプリント範囲
        Inherits Form

        Public Structure 項目
            Public mstrName As String
            Public mintFlag As Integer
            Public mintKey As Integer
            Public mintPosX As Integer
            Public mintPosY As Integer
            Public mintIndex As Integer
            Public mintTabStop As Integer
            Public mintHome As Integer
            Public mintOrder As Integer
            Public mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mstrInitFrom As String
            Public mstrInitTo As String
            Public mlngInitFrom As Long
            Public mlngInitTo As Long
            Public mintNnsMaxByte As Integer
            Public mintCopyFlag As Integer
            Public mstrMemo1 As String
            Public mstrMemo2 As String
        End Structure

        ''' <summary>A check or radio group: its box, then option N's flag, place, name and initial state.</summary>
        Public Structure チェックボックス項目
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX As Integer
            Public mintLocationY As Integer
            Public mintSizeWidth As Integer
            Public mintSizeHeight As Integer
            Public mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag As Boolean
            Public mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
            Public mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X As Integer
            Public mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
            Public mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y As Integer
            Public mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
            Public mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4 As String
            Public mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
            Public mblnchkNm1_Chk, mblnchkNm2_Chk, mblnchkNm3_Chk, mblnchkNm4_Chk As Boolean
            Public mblnchkNm5_Chk, mblnchkNm6_Chk, mblnchkNm7_Chk, mblnchkNm8_Chk As Boolean
        End Structure

        Public Structure Command項目
            Public mstrConnand As String
        End Structure

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String
        Public PblnRbn2_Date_Syori As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long
        Public Fkey(24) As Boolean

        Public gudtCommandData() As Command項目
        Public gudt項目Data() As 項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目

        Public gdtbTenpo As New DataTable
        Public gdtbBumon As New DataTable
        Public gdtbBunri As New DataTable
        Public gdtbDbnri As New DataTable

        Public ReadOnly CntHP As New cntHeader
        Public ReadOnly CntFP As New cntFkeyPanel.cntFkeyPanel
        Public ReadOnly gFrm店舗選択 As New mFrm店舗選択
        Public ReadOnly gFrm部門選択 As New mFrm部門選択
        Public ReadOnly gFrm仕入選択 As New mFrm仕入選択
        Public ReadOnly gFrmメーカー選択 As New mFrmメーカー選択
        Public ReadOnly gFrm季節選択 As New mFrm季節選択

        Public txt店舗From As New NnsTextBox.NnsTextBox, txt店舗To As New NnsTextBox.NnsTextBox
        Public txt日付From As New NnsTextBox.NnsTextBox, txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From As New NnsTextBox.NnsTextBox, txt大分類To As New NnsTextBox.NnsTextBox
        Public txt分類From As New NnsTextBox.NnsTextBox, txt分類To As New NnsTextBox.NnsTextBox
        Public txt部門From As New NnsTextBox.NnsTextBox, txt部門To As New NnsTextBox.NnsTextBox
        Public txt委託From As New NnsTextBox.NnsTextBox

        Public gbox_chk_1 As New GroupBox, gbox_chk_2 As New GroupBox
        Public gbox_rbn_1 As New GroupBox, gbox_rbn_2 As New GroupBox, gbox_rbn_3 As New GroupBox
        Public chk1_1 As New CheckBox, chk1_2 As New CheckBox, chk1_3 As New CheckBox, chk1_4 As New CheckBox
        Public chk1_5 As New CheckBox, chk1_6 As New CheckBox, chk1_7 As New CheckBox, chk1_8 As New CheckBox
        Public chk2_1 As New CheckBox, chk2_2 As New CheckBox, chk2_3 As New CheckBox, chk2_4 As New CheckBox
        Public chk2_5 As New CheckBox, chk2_6 As New CheckBox, chk2_7 As New CheckBox, chk2_8 As New CheckBox
        Public rbn1_1 As New RadioButton, rbn1_2 As New RadioButton, rbn1_3 As New RadioButton, rbn1_4 As New RadioButton
        Public rbn1_5 As New RadioButton, rbn1_6 As New RadioButton, rbn1_7 As New RadioButton, rbn1_8 As New RadioButton
        Public rbn2_1 As New RadioButton, rbn2_2 As New RadioButton, rbn2_3 As New RadioButton, rbn2_4 As New RadioButton
        Public rbn2_5 As New RadioButton, rbn2_6 As New RadioButton, rbn2_7 As New RadioButton, rbn2_8 As New RadioButton
        Public rbn3_1 As New RadioButton, rbn3_2 As New RadioButton, rbn3_3 As New RadioButton, rbn3_4 As New RadioButton
        Public rbn3_5 As New RadioButton, rbn3_6 As New RadioButton, rbn3_7 As New RadioButton, rbn3_8 As New RadioButton

        Private ReadOnly mtxtFrom(23) As NnsTextBox.NnsTextBox
        Private ReadOnly mtxtTo(23) As NnsTextBox.NnsTextBox
        Private mgbox() As GroupBox
        Private mbtn(,) As ButtonBase

        Private Const C_日付 As Integer = 3

        Public Sub New()
            Me.Text = ""
            Me.ClientSize = New Size(990, 720)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.KeyPreview = True
            CntHP.Location = New Point(4, 2)
            CntFP.Location = New Point(4, 600)
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            AddHandler CntFP.FkeyClick, AddressOf subKey
            mtxtFrom(1) = txt店舗From : mtxtTo(1) = txt店舗To
            mtxtFrom(3) = txt日付From : mtxtTo(3) = txt日付To
            mtxtFrom(4) = txt大分類From : mtxtTo(4) = txt大分類To
            mtxtFrom(5) = txt分類From : mtxtTo(5) = txt分類To
            mtxtFrom(6) = txt部門From : mtxtTo(6) = txt部門To
            mtxtFrom(13) = txt委託From
            For i As Integer = 1 To 23
                If mtxtFrom(i) Is Nothing Then mtxtFrom(i) = New NnsTextBox.NnsTextBox
                If mtxtTo(i) Is Nothing Then mtxtTo(i) = New NnsTextBox.NnsTextBox
                subBox(mtxtFrom(i), i, i * 2 - 1)
                subBox(mtxtTo(i), i, i * 2)
            Next
            mgbox = {Nothing, gbox_chk_1, gbox_chk_2, gbox_rbn_1, gbox_rbn_2, gbox_rbn_3}
            mbtn = New ButtonBase(,) {{Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing},
                {Nothing, chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8},
                {Nothing, chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8},
                {Nothing, rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8},
                {Nothing, rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8},
                {Nothing, rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8}}
            For g As Integer = 1 To 5
                mgbox(g).Visible = False
                Controls.Add(mgbox(g))
                For j As Integer = 1 To 8
                    Dim intGroup As Integer = g, intOpt As Integer = j
                    Dim btn As ButtonBase = mbtn(g, j)
                    btn.AutoSize = True
                    mgbox(g).Controls.Add(btn)
                    If TypeOf btn Is CheckBox Then
                        AddHandler DirectCast(btn, CheckBox).CheckedChanged, Sub() subOptChg(intGroup, intOpt)
                    Else
                        AddHandler DirectCast(btn, RadioButton).CheckedChanged, Sub() subOptChg(intGroup, intOpt)
                    End If
                Next
            Next
        End Sub

        Private Sub subBox(ByVal txt As NnsTextBox.NnsTextBox, ByVal intItem As Integer, ByVal intField As Integer)
            txt.Visible = False
            Controls.Add(txt)
            AddHandler txt.Enter, Sub() RaiseEvent Frmプリント範囲_Got(intField)
            AddHandler txt.Leave, Sub() RaiseEvent Frmプリント範囲_Lost(intField)
            AddHandler txt.TextChanged, Sub() RaiseEvent Frmプリント範囲_Txtchg(intField)
            AddHandler txt.Validating, Sub(sender As Object, e As System.ComponentModel.CancelEventArgs) e.Cancel = Not FncCheck(intItem, txt)
            AddHandler txt.KeyDown,
                Sub(sender As Object, e As KeyEventArgs)
                    If e.KeyCode = Keys.Enter Then
                        e.SuppressKeyPress = True
                        RaiseEvent Frmプリント範囲_TxtIn(intField)
                        SelectNextControl(txt, True, True, False, True)
                    End If
                End Sub
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Dim intKaisya As Integer = CInt(Val(gobjCommDB.Xml初期設定.Xml会社))
            glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            subMaster(gdtbTenpo, "SELECT tenpo AS ""TENPO"", nm AS ""NM"" FROM tenpo ORDER BY tenpo")
            subMaster(gdtbDbnri, "SELECT dbnri AS ""DBNRI"", nm AS ""NM"" FROM dbnri ORDER BY dbnri")
            subMaster(gdtbBunri, "SELECT bunri AS ""BUNRI"", nm AS ""NM"" FROM bunri ORDER BY bunri")
            subMaster(gdtbBumon, "SELECT bumon AS ""BUMON"", nm AS ""NM"" FROM bumon WHERE kaisya = :k ORDER BY bumon", intKaisya)
            Me.Text = CntHP.mcntHP_NAME(0)
            subLayout()
            subInit()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            e.Cancel = False
        End Sub

        Private Sub subMaster(ByVal dt As DataTable, ByVal strSQL As String, ByVal ParamArray objKaisya() As Object)
            dt.Clear()
            Dim cmd As New OracleCommand(strSQL, mcnnMate)
            If objKaisya.Length > 0 Then cmd.AddParameter("k", objKaisya(0))
            Call New OracleDataAdapter(cmd).Fill(dt)
            dt.PrimaryKey = {dt.Columns(0)}
        End Sub

        ''' <summary>Places every item, list and group the definition asks for.</summary>
        Private Sub subLayout()
            For i As Integer = 1 To 23
                With gudt項目Data(i)
                    If .mintFlag = 0 Then Continue For
                    Dim lbl As New Label
                    lbl.Text = Trim(.mstrName)
                    lbl.TextAlign = ContentAlignment.MiddleRight
                    lbl.SetBounds(.mintPosX - 210, .mintPosY, 200, 22)
                    Controls.Add(lbl)
                    Dim lst As cntCodeList = Nothing
                    If .mintFlag = 10 OrElse .mintFlag = 11 Then
                        If i = 1 Then lst = gFrm店舗選択 : lst.subLoad(gdtbTenpo)
                        If i = 6 Then lst = gFrm部門選択 : lst.subLoad(gdtbBumon)
                    End If
                    If lst IsNot Nothing Then
                        lst.CheckOnClick = True
                        lst.MultiColumn = True
                        lst.ColumnWidth = 140
                        lst.SetBounds(.mintPosX, .mintPosY, 560, 44)
                        Controls.Add(lst)
                        Continue For
                    End If
                    Dim intWidth As Integer = If(i = C_日付, 100, Math.Max(60, .mintNnsMaxByte * 12))
                    mtxtFrom(i).SetBounds(.mintPosX, .mintPosY, intWidth, 22)
                    mtxtFrom(i).Visible = True
                    If i <> C_日付 Then mtxtFrom(i).MaxLength = Math.Max(1, .mintNnsMaxByte)
                    If .mintToTxtFlag = 1 Then
                        Dim lblTo As New Label With {.Text = "～", .AutoSize = True}
                        lblTo.Location = New Point(.mintPosX + intWidth + 6, .mintPosY + 3)
                        Controls.Add(lblTo)
                        mtxtTo(i).SetBounds(.mintPosX + intWidth + 30, .mintPosY, intWidth, 22)
                        mtxtTo(i).MaxLength = mtxtFrom(i).MaxLength
                        mtxtTo(i).Visible = True
                    End If
                    If Trim(.mstrNoteContents) <> "" AndAlso .mintNoteFlag <> 0 Then
                        Dim lblNote As New Label
                        lblNote.Text = Trim(.mstrNoteContents)
                        lblNote.AutoSize = True
                        lblNote.Location = New Point(.mintPosX + intWidth * If(.mintToTxtFlag = 1, 2, 1) + 40, .mintPosY + 3)
                        Controls.Add(lblNote)
                    End If
                End With
            Next
            For g As Integer = 1 To 5
                Dim udt As チェックボックス項目 = FncGroup(g)
                mgbox(g).Visible = (udt.mintFlag = 1)
                mgbox(g).Text = Trim(udt.mstrGbxNm)
                mgbox(g).SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
                For j As Integer = 1 To 8
                    mbtn(g, j).Visible = CBool(FncOpt(udt, "mblnchkNm" & j & "Flag"))
                    mbtn(g, j).Text = CStr(FncOpt(udt, "mstrchkNm" & j))
                    mbtn(g, j).Location = New Point(CInt(FncOpt(udt, "mintchkNm" & j & "_X")), CInt(FncOpt(udt, "mintchkNm" & j & "_Y")))
                Next
            Next
        End Sub

        ''' <summary>Puts every box, check, radio and code list back to its initial value.</summary>
        Private Sub subInit()
            For i As Integer = 1 To 23
                With gudt項目Data(i)
                    mtxtFrom(i).NnsMinValue = Math.Min(.mlngInitFrom, .mlngInitTo)
                    mtxtFrom(i).NnsMaxValue = Math.Max(.mlngInitFrom, .mlngInitTo)
                    mtxtFrom(i).NnsMsg = Trim(.mstrMemo1)
                    mtxtTo(i).NnsMinValue = mtxtFrom(i).NnsMinValue
                    mtxtTo(i).NnsMaxValue = mtxtFrom(i).NnsMaxValue
                    mtxtTo(i).NnsMsg = mtxtFrom(i).NnsMsg
                    mtxtFrom(i).Text = If(i = 16, .mstrInitFrom, CStr(.mlngInitFrom))
                    mtxtTo(i).Text = If(i = 16, .mstrInitTo, CStr(.mlngInitTo))
                End With
            Next
            For g As Integer = 1 To 5
                Dim udt As チェックボックス項目 = FncGroup(g)
                For j As Integer = 1 To 8
                    Dim blnChk As Boolean = CBool(FncOpt(udt, "mblnchkNm" & j & "_Chk"))
                    If TypeOf mbtn(g, j) Is CheckBox Then
                        DirectCast(mbtn(g, j), CheckBox).Checked = blnChk
                    Else
                        DirectCast(mbtn(g, j), RadioButton).Checked = blnChk
                    End If
                Next
            Next
            For Each lst As cntCodeList In {gFrm店舗選択, gFrm部門選択}
                For j As Integer = 0 To lst.Items.Count - 1
                    lst.SetItemChecked(j, False)
                Next
            Next
            mblnERR_On = False
        End Sub

        Private Function FncGroup(ByVal g As Integer) As チェックボックス項目
            If g <= 2 Then Return gudtチェックボックス項目Data(g)
            Return gudtラジオボックス項目Data(g - 2)
        End Function

        Private Shared Function FncOpt(ByVal udt As チェックボックス項目, ByVal strField As String) As Object
            Return GetType(チェックボックス項目).GetField(strField).GetValue(udt)
        End Function

        Private Sub subOptChg(ByVal g As Integer, ByVal j As Integer)
            Select Case g
                Case 1 : RaiseEvent Frmプリント範囲_Chk1Chg(j)
                Case 2 : RaiseEvent Frmプリント範囲_Chk2chg(j)
                Case Else
                    If Not DirectCast(mbtn(g, j), RadioButton).Checked Then Return
                    If g = 3 Then RaiseEvent Frmプリント範囲_Rbn1Chg(j)
                    If g = 4 Then RaiseEvent Frmプリント範囲_Rbn2Chg(j)
                    If g = 5 Then RaiseEvent Frmプリント範囲_Rbn3Chg(j)
            End Select
        End Sub

        ''' <summary>The check on leaving a box: its range (a real yyyy/mm/dd date for the date item) and From not after To.</summary>
        Private Function FncCheck(ByVal intItem As Integer, ByVal txt As NnsTextBox.NnsTextBox) As Boolean
            Dim blnOK As Boolean
            If intItem = C_日付 Then
                blnOK = FncDate(mtxtFrom(intItem).Text) <> Nothing AndAlso
                    (Not mtxtTo(intItem).Visible OrElse FncDate(mtxtTo(intItem).Text) <> Nothing AndAlso FncDate(mtxtFrom(intItem).Text) <= FncDate(mtxtTo(intItem).Text))
            Else
                blnOK = txt.NnsCheck() AndAlso
                    (Not mtxtTo(intItem).Visible OrElse Not mtxtFrom(intItem).NnsCheck() OrElse Not mtxtTo(intItem).NnsCheck() OrElse
                     CDec(mtxtFrom(intItem).Text) <= CDec(mtxtTo(intItem).Text))
            End If
            mblnERR_On = Not blnOK
            CntFP.mcntFPstrMsg = If(blnOK, "", txt.NnsMsg)
            CntFP.cntsubFP_Disp(5)
            Return blnOK
        End Function

        Private Shared Function FncDate(ByVal strText As String) As Date
            Dim dat As Date
            If Date.TryParseExact(strText, "yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dat) Then Return dat
            Return Nothing
        End Function

        ''' <summary>Enables the key buttons as Fkey says.</summary>
        Public Sub subFkey_Function()
            For i As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 AndAlso Not e.Alt AndAlso Not e.Control Then
                e.Handled = True
                subKey(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
        End Sub

        ''' <summary>A function key: F3 and Shift+F1 are the dialog's own; every enabled key reaches the program.</summary>
        Private Sub subKey(ByVal intKey As Integer)
            If Not Fkey(intKey) Then Return
            Select Case intKey
                Case 1, 3
                Case Else
                    For i As Integer = 1 To 23
                        If ActiveControl Is mtxtFrom(i) OrElse ActiveControl Is mtxtTo(i) Then FncCheck(i, DirectCast(ActiveControl, NnsTextBox.NnsTextBox))
                    Next
            End Select
            Select Case intKey
                Case 3
                    subInit()
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                    mblnChk_Cancel = True
                Case 13
                    Dim strCd As String = InputBox("担当者コード", Me.Text, Format(glngIni担当者, "00000"))
                    If IsNumeric(strCd) AndAlso CLng(strCd) >= 0 AndAlso CLng(strCd) <= 99999 Then
                        glngIni担当者 = CLng(strCd)
                        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                        CntHP.mcntHP_Disp()
                    End If
            End Select
            RaiseEvent Frmプリント範囲_Out(intKey)
        End Sub

    End Class

End Namespace
