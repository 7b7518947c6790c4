' Shared state for the whole subsystem, declared in one module so every form and class reads and
' writes the same values: an Oracle connection, settings loaded from the INI file, numeric codes
' for function keys and selection items, shared component and master-class instances, and
' DataTables and arrays that carry report data and parameters between screens. The four
' name-lookup functions at the end read from the tables held by the shared gFrmプリント範囲 instance,
' not from the same-named tables declared in this module. Those tables must be filled and keyed
' before any lookup runs.
Option Strict Off
Option Explicit On

Public Module ModH2402NS_Main
    '=========================================================================
    '   モジュール名    :   ModH2402NS_Main.vb
    '   名称          :   メインモジュール（初期処理）
    '   機能          :   サブシステム用定数宣言等
    '=========================================================================

    '   --- ２０１１年３月１７日                   ---
    '---------------------------------------------------------------------------------------
    '   全てのサブシステムで使われるグローバル変数など宣言の項目　開始

    Public gstrName As String = "WELVOLOR_MATE"                                              '   '会社名称
    Public gstrVER As String = ""                                                        '   'バージョン
    Public gstrPGMID As String = "H2402NS"                                           '   'プログラムＩＤ

    ''' <summary>
    ''' One connection object, created but not opened here; every caller shares this instance and
    ''' its open or closed state.
    ''' </summary>
    Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection                       '   'オラクルコネクション

    ''' <summary>
    ''' Groups five integer codes and three Decimal amounts into one record; as a Structure it is a
    ''' value type, so copying it into a local makes an independent copy.
    ''' </summary>
    Public Structure UriData
        Dim intTENPO As Integer
        Dim intDbnri As Integer
        Dim intBunri As Integer
        Dim intBumon As Integer
        Dim intZkubn As Integer
        Dim decSzaiko_D As Decimal
        Dim decEzaiko_D As Decimal
        Dim decUr_Dkei As Decimal
    End Structure
    ''' <summary>
    ''' The single shared record of this type; each fill overwrites what the previous caller left.
    ''' </summary>
    Public gItemData As UriData
    '***************************************************
    '   ＩＮＩファイルから読み込む項目　開始
    '***************************************************

    Public gintIni会社 As Integer                                                            '   'デフォルトの会社コード　読込用
    Public gintIni店舗 As Integer                                                            '   'デフォルトの店舗コード　読込用
    Public gstrIni名称 As String                                                             '   'デフォルトの会社名称　読込用

    Public gintIni端末 As Integer                                                            '   'デフォルトの端末番号 
    Public gstrIni端末名称 As String                                                 '   'デフォルトの端末名称
    Public glngIni担当者 As Long                                                              '   'デフォルトの担当者コード
    Public gintIni複数起動 As Integer                                                    '   '複数起動するかのエラー表示区分

    Public gstrIniオラクル As String                                                         '   'オラクル接続先

    Public gstrIniCSV_READ_PATH As String                                            '   'ＣＳＶファイルを取り込む時のデフォルト値
    Public gstrIniCSV_READ_PATHLast As String                                     '   'ＣＳＶファイルを取り込む時のデフォルト値
    Public gintIniCSV_READ_Last As Integer

    Public gstrIniCSV_WRITE_PATH As String                                          '   'ＣＳＶファイルを作成するときのデフォルト値
    Public gstrIniCSV_WRITE_PATHLast As String                                    '   'ＣＳＶファイルを作成するときのデフォルト値
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String                                                              '   'ＬＯＧファイルを作成するときのデフォルト値

    Public gintIni端末Level As Integer                                                   '   'セキュリティーレベル
    Public gintIni担当Level As Integer                                                   '   'セキュリティーレベル
    Public gintIniメンテMode As Integer                                                  '   'メンテ後の処理モード
    ''' <summary>
    ''' Defaults to False until the INI value is read.
    ''' </summary>
    Public gblnIni実行chk As Boolean                                                    '   'エラーチェックするしないの設定

    Public gintIniSuperPassWord As Integer                                          '   'スーパーパスワードの使用有無
    Public gintIniPrintNo As Integer                                                        '   'プリントＮｏの使用有無

    Public gintIni検索 As Integer                                                            '   'メイン画面の検索処理
    Public gintIni処理店舗 As Integer                                                    '   '処理を行う店舗

    Public gstrIniプリンター As String                                                   '   'プリンター名称

    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer                                                  '   'トータルページ数
    '***************************************************
    '   ＩＮＩファイルから読み込む項目　終了
    '***************************************************

    Public gstrAPL_PATH As String
    ''' <summary>
    ''' Start date and time are held as plain integers rather than DateTime, so any comparison or
    ''' arithmetic on them is numeric.
    ''' </summary>
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    '---------------------------------------------------------------------------------------
    '   全てのサブシステムで使われるグローバル変数など宣言の項目　終了

    Public Const RTN_OK As Boolean = True                                                    '   '正常終了
    Public Const RTN_NG As Boolean = False                                                   '   '異常終了
    ''' <summary>
    ''' Separator used when splitting definition lines on commas.
    ''' </summary>
    Public Const cnst_Camma As String = ","                                                  '   '定義行の区切り

    ''' <summary>
    ''' Function-key numbers; keys 2, 4, 9 to 11 and 14 to 16 have no constant here.
    ''' </summary>
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17

    ''' <summary>
    ''' Item codes run 1 to 23 in sequence, except C_担当者変更, which is 91 and sits outside that run.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23

    ''' <summary>
    ''' Each F constant is twice the matching item code minus one, and each T constant below is
    ''' twice the code: C_部門 is 6, so C_部門F is 11 and C_部門T is 12. C_担当者変更 (91) has no F/T pair.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45

    ''' <summary>
    ''' T values are the F values plus one, so the F and T numbers of one item are always adjacent.
    ''' </summary>
    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46

    ''' <summary>
    ''' These numbers match the upper bounds of gudtチェックボックス項目Data(2) and gudtラジオボックス項目Data(3)
    ''' below, so they can serve directly as indices into them.
    ''' </summary>
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2

    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3

    ''' <summary>
    ''' Values 1 to 4 fit gudt帳票ヘッダー項目Data(4), whose indices run from 0 to 4.
    ''' </summary>
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    '   コンポーネント類のオブジェクト
    Public gobjCommDB As New clsCommDB.mclsCommDB                        '   'クラスのインスタンス生成
    Public gobjPassWord As New cls共通.mFrmPassWord                         'クラスのインスタンス生成
    ''' <summary>
    ''' This is a separate instance from g日付管理 declared further down; anything set on one is not
    ''' visible through the other.
    ''' </summary>
    Public gobj日付管理 As New cls共通.mCls日付管理                     'クラスのインスタンス生成
    ''' <summary>
    ''' These shared form instances are reused rather than recreated, so values left on one from an
    ''' earlier use are still there next time.
    ''' </summary>
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    Public gstrPrinterNm As String                                                       'プリンターの名前

    '   マスター系クラス
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjDbnri As New clsDBNRI.mclsDBNRI
    Public gobjBunri As New clsBUNRI.mclsBUNRI
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjTanri As New clsTANRI.mclsTANRI

    '   デフォルト文字列
    Public gobjSname As New clsSNAME.mclsSNAME '指定名称

    Public gobj画面 As New cls画面.mcls画面
    Public gobj4out5in As New cls共通.mcls4Out5in

    ''' <summary>
    ''' Holds IntPtr.Zero until something assigns it.
    ''' </summary>
    Public gHandle As IntPtr

    Public gintPrintType As Integer                         '印刷タイプ 1:表示,2:印刷,3:PDF出力,4:CSV出力              
    '   日付
    Public gintDiffDate As Integer                             '特定日付とシステム日付との差異
    ''' <summary>
    ''' Current range, previous-period range and previous-year range are held as three separate
    ''' start/end pairs, and each pair is set independently.
    ''' </summary>
    Public glngDate_S As Long                                  '処理範囲
    Public glngDate_E As Long                                  '処理範囲
    Public glngDate_SZ As Long                                '処理範囲の前期
    Public glngDate_EZ As Long                                '処理範囲の前期
    Public glngDate_SY As Long                                '処理範囲の前年
    Public glngDate_EY As Long                                '処理範囲の前年
    ''' <summary>
    ''' These DataTables are created with no columns or rows; whatever fills them must also define
    ''' their schema.
    ''' </summary>
    Public gdtbMainB As New DataTable
    Public gdtbMainG As New DataTable
    Public gdtbMainD As New DataTable
    Public gdtbMainT As New DataTable
    Public gdtbPrint As New DataTable
    Public gdtbTotal As New DataTable
    Public gdtbTenpoS As New DataTable
    Public gdtbBumonS As New DataTable

    Public gcntFP As New cntFkeyPanel.cntFkeyPanel

    ''' <summary>
    ''' These module-level master tables are distinct from the gdtbTenpo, gdtbBumon, gdtbBunri and
    ''' gdtbDbnri of gFrmプリント範囲 that the lookup functions below search.
    ''' </summary>
    Public gdtbTenpo As New DataTable
    Public gdtbDbnri As New DataTable
    Public gdtbBunri As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSyohn As New DataTable
    Public gdtbKmf As New DataTable
    Public gdtbClass As New DataTable

    ''' <summary>
    ''' A VB array bound is the highest index, so (20) gives 21 elements (0 to 20), (12) gives 13,
    ''' (50) gives 51 and (5) gives 6.
    ''' </summary>
    Public gPara基本明細(20) As Frm集計明細.mFrm集計明細.基本項目
    Public gpara明細明細(12) As Frm集計明細.mFrm集計明細.明細項目
    Public gpara取得明細(50) As Frm集計明細.mFrm集計明細.取得項目
    Public gparaソート明細(5) As Frm集計明細.mFrm集計明細.ソート項目

    ''' <summary>
    ''' The radio-button array reuses the check-box item type; each slot holds a Structure value, so
    ''' edits must go through the array element, not a copy of it.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudt項目Data(25) As Frmプリント範囲.mFrmプリント範囲.項目
    '   日付管理クラスのインスタンス
    Public g日付管理 As New cls共通.mCls日付管理

    ''' <summary>
    ''' All three start at 0 and keep whatever a screen last set.
    ''' </summary>
    Public gintRbn1_Type As Integer = 0
    Public gintRbn2_Type As Integer = 0
    Public gintRbn3_Type As Integer = 0

    '   帳票ヘッダー項目出力の時のデータ構造
    Public Structure 帳票ヘッダー項目
        '    '   出力項目
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure
    
    ''' <summary>
    ''' Plain shared flags; each keeps its value until some screen overwrites it.
    ''' </summary>
    Public gintRbnFlag As Integer
    Public gHeaderTitle As String
    Public gintRbnFlag2 As Integer
    Public mblnFromTo As Boolean
    Public gblnChk1_Flag1 As Boolean
    Public gblnChk1_Flag2 As Boolean
    Public gblnChk1_Flag3 As Boolean
    Public gblnChk1_Flag4 As Boolean
    Public gblnChk1_Flag5 As Boolean
    Public gblnChk1_Flag6 As Boolean
    Public gblnChk1_Flag7 As Boolean
    Public gblnChk1_Flag8 As Boolean

    Public gblnChk2_Flag1 As Boolean
    Public gblnChk2_Flag2 As Boolean
    Public gblnChk2_Flag3 As Boolean
    Public gblnChk2_Flag4 As Boolean
    Public gblnChk2_Flag5 As Boolean
    Public gblnChk2_Flag6 As Boolean
    Public gblnChk2_Flag7 As Boolean
    Public gblnChk2_Flag8 As Boolean

    Public gintFRkubn_Baihen As Integer
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean

    ''' <summary>
    ''' Paired colours for the four output modes (display, immediate print, PDF, CSV): the gcolF set
    ''' uses strong RGB values and the gcolB set uses paler ones, matching in order.
    ''' </summary>
    Public gcolF表示 As System.Drawing.Color = System.Drawing.Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As System.Drawing.Color = System.Drawing.Color.FromArgb(0, 130, 255)
    Public gcolB表示 As System.Drawing.Color = System.Drawing.Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As System.Drawing.Color = System.Drawing.Color.FromArgb(190, 255, 255)

    ''' <summary>
    ''' Store code 99999 returns the fixed total label without reading any table. Any other code is
    ''' looked up by primary key in gFrmプリント範囲.gdtbTenpo. If there is no match, the first text of
    ''' message 87 is used when FncGET_MSG returns True; otherwise the empty string is returned.
    ''' DataRowCollection.Find throws if the table has no primary key.
    ''' </summary>
    Public Function gFnc店舗名称取得(intCd As Integer) As String
        Dim strNm As String = ""
        If intCd = 99999 Then
            strNm = "店舗合計"
        Else
            With gFrmプリント範囲
                ' Find matches on the table's primary key, so intCd must have the same type as
                ' that key column for a hit.
                Dim dr As DataRow = .gdtbTenpo.Rows.Find(intCd)
                If dr Is Nothing Then
                    With gobjCommDB
                        If .FncGET_MSG(87, 87) Then
                            strNm = .mstrMsg_1
                        End If
                    End With
                Else
                    ' Calling ToString on a DBNull name yields an empty string rather than
                    ' throwing.
                    strNm = dr("NM").ToString
                End If
            End With
        End If
        ' Callers always get a String back, never Nothing, because strNm starts as "" and is only
        ' replaced.
        Return strNm
    End Function
    ''' <summary>
    ''' Same pattern as the store lookup, but there is no 99999 special case: a department code that
    ''' is missing falls back to message 87, or to "" if that message cannot be fetched.
    ''' </summary>
    Public Function gFnc部門名称取得(intCd As Integer) As String
        Dim strNm As String = ""
        With gFrmプリント範囲
            Dim dr As DataRow = .gdtbBumon.Rows.Find(intCd)
            If dr Is Nothing Then
                With gobjCommDB
                    If .FncGET_MSG(87, 87) Then
                        strNm = .mstrMsg_1
                    End If
                End With
            Else
                strNm = dr("NM").ToString
            End If
        End With
        Return strNm
    End Function
    ''' <summary>
    ''' Same primary-key lookup against gFrmプリント範囲.gdtbBunri, with the same message-87 fallback and
    ''' the same exception if the table is unkeyed.
    ''' </summary>
    Public Function gFnc分類名称取得(intCd As Integer) As String
        Dim strNm As String = ""
        With gFrmプリント範囲
            Dim dr As DataRow = .gdtbBunri.Rows.Find(intCd)
            If dr Is Nothing Then
                With gobjCommDB
                    If .FncGET_MSG(87, 87) Then
                        strNm = .mstrMsg_1
                    End If
                End With
            Else
                strNm = dr("NM").ToString
            End If
        End With
        Return strNm
    End Function
    ''' <summary>
    ''' Same primary-key lookup against gFrmプリント範囲.gdtbDbnri; a code that is not found and a message
    ''' that cannot be fetched both end in the empty string.
    ''' </summary>
    Public Function gFnc大分類名称取得(intCd As Integer) As String
        Dim strNm As String = ""
        With gFrmプリント範囲
            Dim dr As DataRow = .gdtbDbnri.Rows.Find(intCd)
            If dr Is Nothing Then
                With gobjCommDB
                    If .FncGET_MSG(87, 87) Then
                        strNm = .mstrMsg_1
                    End If
                End With
            Else
                strNm = dr("NM").ToString
            End If
        End With
        Return strNm
    End Function

End Module
