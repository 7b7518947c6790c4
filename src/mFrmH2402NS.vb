' Acts as an invisible, disabled host form with no controls of its own; the actual screen is the
' shared print-range dialog. Load sets up the common database object and one connection shared by
' every helper object, copies the saved initial settings and the company's period start and
' closing day into globals, then reads the screen definition and builds the data tables. Shown
' hooks the dialog's events to the handlers below, fills its header and function-key panel, shows
' it modally and closes this form when it returns. FormClosed writes a few settings back, runs the
' common shutdown and releases the globals.
Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmH2402NS
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' True only when Load opened the connection itself; FormClosed relies on it so that a
    ''' connection already open before Load is left open for its owner.
    ''' </summary>
    Dim mblnDBOpen As Boolean
    '定義ファイル名
    Private mstr画面定義_File As String = "\INI\H2402NS_部門別商品管理報告書.xml"
    Friend mstrXml画面定義_File As String
    Friend Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Deserialized screen definition; Shown copies its printer entry into header slot 11 only when
    ''' it is not blank.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData
    'シリアライズオブジェクトを作成
    Friend serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String
    Private mlngDate_S As Long
    Private mlngDate_E As Long

#Region "Windowsフォーム デザイナ生成コード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmH2402NS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmH2402NS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Entry point: Application.Run keeps the message loop alive until this form closes, which
    ''' Shown does once the dialog returns, so closing the dialog ends the program.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Call System.Windows.Forms.Application.Run(New mFrmH2402NS)
    End Sub

    ''' <summary>
    ''' Runs once when the host closes, after the dialog has been dismissed.
    ''' </summary>
    Private Sub mFrmH2402NS_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '初期設定の担当者,level退避
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        ' Of the CSV settings, only the write path's last value is written back; the read values
        ' loaded in Load are not stored again here.
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        ' Runs after the three settings fields above are assigned, so the common object sees the
        ' current operator, level and CSV path.
        Call gobjCommDB.psb共通終了()

        '自分でOPENした場合のみClose
        If mblnDBOpen = True Then
            ' Load made gobjCommDB.mcnnMate and mcnnMate the same connection in both branches, so
            ' either reference closes it.
            gobjCommDB.mcnnMate.Close()
        End If
        ' After these assignments the helper objects and shared forms can no longer be used, which
        ' is why Load and Shown stop once the form is disposed.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    Private Sub mFrmH2402NS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Version text later shown in header slot 2.
        gstrVER = "Ver " + ProductVersion

        gstrAPL_PATH = Application.StartupPath

        ' The startup folder must reach the common object before the common start call below uses
        ' it.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '// 共通開始

        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the process at once, so FormClosed and its cleanup do not run on this
            ' path.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'DB_OPEN
        If mcnnMate.State = ConnectionState.Closed Then
            ' With no open connection the common object opens its own and this form adopts it (and
            ' later closes it); otherwise the existing connection is pushed into the common object
            ' and left open on exit.
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every helper object and shared form receives the same connection object, so all their
        ' queries share it.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gobjTanri.mcnnMate = gobjCommDB.mcnnMate

        ' Same wiring for the common object; the detail form and the master-lookup form receive
        ' only the connection here.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB
        gobjTanri.mobjcommDB = gobjCommDB

        'システム日付取得
        Call gobjCommDB.pfcGetSysdate()

        ' Start date and time are captured once; the dialog's date range defaults are derived from
        ' this start date.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time


        '初期設定情報より
        '保存している(現在の)会社情報を取得
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        '保存している(現在の)店舗情報を取得
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        '保存している(現在の)名称を取得
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        '保存している(現在の)端末情報を取得
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        '担当者
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        '複数起動
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        'csv読む順 READ
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        ' Read and write CSV settings each come as a base path, a last path and a last number.
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        'csv書く順 WRITE
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        'EXCELのPATH
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        'PDFのPATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        'LOGの出力
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        '端末のLevel
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        '担当のLevel
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        'メンテMode
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        '実行チェック
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        'SuperPassWord
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo

        '検索モード
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        '処理店舗モード
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗

        'プリンター
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        '週開始曜日
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage
        '金加算対象区分
        gintFRkubn_Baihen = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 379
            ' The lookup is keyed by company plus the fixed main and sub codes set just above.
            If .fncその他名_get Then
                ' Convert.ToInt32 rounds a decimal to the nearest even integer (1.5 gives 2, 2.5
                ' gives 2) and throws if the value is outside the Int32 range.
                gintFRkubn_Baihen = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        '// システム情報取得
        '期首と締日をグローバル変数
        Call gobjSystm.subシステム_Clear_All()
        ' The company's period start and closing day go into globals and, with the week-start day
        ' from the settings, into the date manager used by the date-range code.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        Call gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' Command-line arguments as a single string.
        mstrCommand = Command()

        Call subXml_画面定義_Read()
        ' A definition file that could not be read has closed the form, and FormClosed has released
        ' the globals the rest of Load uses.
        If Me.IsDisposed Then Exit Sub

        ' System info is read again for the same company; only the two globals are refreshed,
        ' while the date manager keeps the values set before the definition file was read.
        Call gobjSystm.subシステム_Clear_All()

        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        Call gobjSystm.fncシステム_get()

        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' Reached only when the definition file was read, because of the disposed check above.
        Call subBumonSDataTable_Set()
        Call subMainDataTable_Set()
        Call subTotalDataTable_Set()
        Call subtenpoSDataTable_Set()

    End Sub

    Private Sub FrmH2402NS_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        Dim intCnt As Integer

        ' A definition file that could not be read closed the form in Load; Mono still raises Shown.
        If Me.IsDisposed Then Exit Sub

        ' Shown runs once per form, so each dialog event is hooked to its handler exactly once.
        With gFrmプリント範囲
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            .mstr画面定義_File = mstr画面定義_File
            '
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data
            '画面タイトル
            gHeaderTitle = RTrim(gudt項目Data(0).mstrMemo1)
            Call .CntHP.mcntHP_Init()

            'cntHeaderのTitle編集
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            'アセンブリー情報
            .CntHP.mcntHP_NAME(1) = gstrPGMID
            'バージョン情報
            .CntHP.mcntHP_NAME(2) = gstrVER
            '処理店舗がセットされている場合
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' "####0" drops leading zeros but keeps at least one digit: 7 shows as "7"; slot 8 is
            ' rewritten later with "00000", so the operator shows as "00007".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            'PRINT情報
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            '担当者
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            'プリンターNoをセット
            If Len(Trim(mXml画面定義.Xmlプリンター)) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            Call .CntHP.mcntHP_Disp()

            ' Each key gets an enable flag, a label, a caption and back and fore colours; the
            ' stop, operator and settings keys start disabled on the panel.
            Call .CntFP.mcntFP_Init()
            ' F1
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
            .CntFP.mcntFPcolBColor(C_F終了) = System.Drawing.Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = System.Drawing.Color.Black
            ' F3
            .CntFP.mcntFPintF_FUNC(C_F中止) = False
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
            .CntFP.mcntFPcolBColor(C_F中止) = System.Drawing.Color.LightPink
            .CntFP.mcntFPcolFColor(C_F中止) = System.Drawing.Color.Red
            ' F5
            .CntFP.mcntFPintF_FUNC(C_F印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示
            ' F6
            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字
            ' F7
            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ
            ' F8
            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ
            ' F1
            .CntFP.mcntFPintF_FUNC(C_F担当) = False
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"
            .CntFP.mcntFPcolBColor(C_F担当) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(C_F担当) = System.Drawing.Color.Black
            ' F5
            .CntFP.mcntFPintF_FUNC(C_F設定) = False
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"
            .CntFP.mcntFPcolBColor(C_F設定) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(C_F設定) = System.Drawing.Color.Black
            ' Copies the panel flags for keys 1 to 24 into the dialog's Fkey array; entry 0, set
            ' True above, is not copied.
            For intCnt = 1 To 24
                .Fkey(intCnt) = .CntFP.mcntFPintF_FUNC(intCnt)
            Next

            Call .CntFP.cntsubFP_Disp(1)

            ' Cleared so the first Lost event from the dialog is processed rather than skipped.
            .mblnChk_Cancel = False

            .CntHP.mcntHP_NAME(8) = Microsoft.VisualBasic.Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
            '---------------------global共通の分----------------start
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True
            .subFkey_Function()
            ' Unless the processing-store setting is 99999, the second-name check of checkbox 1 is
            ' switched off before the dialog opens.
            If gintIni処理店舗 <> 99999 Then
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = False
            End If

            .PblnRbn2_Date_Syori = False

            Call subCommand_処理()

            ' Blocks until the dialog closes; while it is open, the dialog's events call the
            ' Public handlers below.
            Call .ShowDialog()

            ' Mono ignores Close on a disabled form, so the host is enabled first.
            Me.Enabled = True
            ' Close raises FormClosed, which does the cleanup, and then the message loop started
            ' in Main ends.
            Call Me.Close()

        End With

    End Sub

    Private Sub subCommand_処理()

        With ModH2402NS_Main.gFrmプリント範囲.gudtラジオボックス項目Data
        End With

    End Sub

#End Region

    Private Sub gFrmプリント範囲_ShownGo()
    End Sub

    ''' <summary>
    ''' キーでテキストに入力
    ''' (F1)終了　(F2)未使用　(F3)中止　(F4)未使用　(F5)表示　(F6)即印字　(F7)PDF　(F8)CSV　(F9)未使用　(F10)未使用　(F11)EXCEL　(F12)未使用
    '''
    ''' </summary>
    ''' <remarks>　(F13)後ろ項目へ</remarks>
    ''' <remarks>　(F14)前の項目へ</remarks>
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Select Case e
            Case 4 '行内右へ
        End Select

    End Sub

    ''' <summary>
    ''' Start and end are both set to the captured start date before the ranges are computed, so the
    ''' date boxes show the month range containing that date.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        With Me
            With gobj日付管理
                .mintStartDate = gintSTART_Date
                .mintEndDate = gintSTART_Date
                Call .Fnc日付範囲取得()
                Call .Fnc年月範囲取得()
                ' "0000/00/00" inserts slashes into an eight-digit number, for example 12345678
                ' becomes "1234/56/78"; CInt throws if the value exceeds the Int32 range.
                gFrmプリント範囲.txt日付From.Text = Format(CInt(.mintStart月日付), "0000/00/00")
                gFrmプリント範囲.txt日付To.Text = Format(CInt(.mintEnd月日付), "0000/00/00")
            End With
            With gFrmプリント範囲
                '委託From
                .txt委託From.NnsMinValue = 0                       '小さい場合の注意メッセージ
                .txt委託From.NnsMaxValue = 3                      '大きい場合の注意メッセージ
                .txt委託From.NnsMsg = "入力は ０～３ です。"    '注意メッセージ

                '//964  2021/01/28 INSERT------------------------------------------------------------------------------▼
                If gintIni処理店舗 = 99999 Then
                    If .gudt項目Data(C_店舗).mintFlag = 1 Then
                        .txt店舗From.Focus()
                    Else
                        .txt店舗From.Focus()
                    End If
                Else
                    .txt日付From.Focus()
                End If
                '//964  2021/01/28 INSERT------------------------------------------------------------------------------▲

            End With
        End With
    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With Me
            With gFrmプリント範囲
                Select Case e
                    Case Else
                End Select
            End With
        End With
    End Sub

    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        With Me
            ' The dialog reference is released in FormClosed, so an event arriving after that
            ' returns without doing anything.
            If gFrmプリント範囲 Is Nothing Then Exit Sub
            With gFrmプリント範囲
                If .mblnChk_Cancel <> True Then
                    Select Case e
                        Case Else

                    End Select
                End If
                ' Reset after every Lost event, so setting the cancel flag suppresses the checks
                ' for only one focus loss.
                .mblnChk_Cancel = False
            End With
        End With
    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        With Me
            With gFrmプリント範囲
                Select Case e
                    Case 1, 2, 3
                        ' Values 1 to 3 show the checkbox group; any other value, including 0,
                        ' hides it.
                        .gbox_chk_1.Visible = True
                    Case Else
                        .gbox_chk_1.Visible = False
                End Select

            End With
        End With
    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        With Me
            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5
            End Select
        End With
    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        With Me
            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5
            End Select

        End With
    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        With Me
            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5
            End Select
        End With
    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        With Me
            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5
            End Select
        End With
    End Sub

    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        With Me
        End With
    End Sub
End Class
