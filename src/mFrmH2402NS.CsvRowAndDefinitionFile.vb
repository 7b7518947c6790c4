' Builds CSV records for a sales, purchase and inventory report, and loads the screen definition
' XML that drives this form's input items. fncCSV_Write_Item appends one row's values to strData
' and hands the text to the shared gobjCommDB writer, with gintRbn2_Type and gintRbn3_Type
' choosing how purchase and cost figures are summed. subXml_画面定義_Read resolves the definition file
' path, deserializes it with the shared serializer into mXml画面定義, and then calls subXml_to_項目Data.
' When no file exists, subXML_NoFile first fills mXml画面定義 with built-in defaults and writes them
' to the resolved path, so the same conversion always runs on a populated object. subXml_to_項目Data
' splits each comma-delimited definition string and passes it to the matching converter for its
' item, checkbox, radio or header slot.
Partial Public Class mFrmH2402NS
    Inherits Form

    '''=========================================================================
    '''<summary>ＣＳＶファイルへの出力処理</summary>
    '''<param name="strData">(INP) データ項目編集領域</param>
    '''<param name="Row">(INP) 出力する行データ</param>
    '''<returns>TRUE:正常      FALSE:異常</returns>
    '''=========================================================================
    Private Function fncCSV_Write_Item(ByRef strData As String, ByVal Row As DataRow) As Boolean

        '   返される値を初期化 
        fncCSV_Write_Item = True

        ' Values are appended to whatever strData already holds, so the caller's prefix survives.
        ' Format "0" rounds to a whole number with no separators. CDec on a DBNull or non-numeric
        ' column raises an exception, and there is no Try here, so it leaves this function.
        strData = strData & Format(CDec(Row("UR_URKEI")), "0") & ","     '売上金額
        strData = strData & Format(CDec(Row("UR_KOSU")), "0") & ","      '売上数量
        strData = strData & Format(CDec(Row("UR_TAN")), "0") & ","       '売上単価
        ' Ratio columns such as this one go through CStr as stored, with no rounding or fixed
        ' digits, unlike the amount columns around them.
        strData = strData & CStr(Row("UR_HI")) & ","                'その他費
        strData = strData & Format(CDec(Row("UR_YOSAN")), "0") & ","     '売上予算額
        strData = strData & Format(CDec(Row("UR_KEI_Z")), "0") & ","     '売上構成比
        strData = strData & CStr(Row("UR_YOSAN_HI")) & ","              '売上予算比
        strData = strData & CStr(Row("UR_KEI_Z_HI")) & ","              '売上構成比
        strData = strData & Format(CDec(Row("UR_NEBIK")), "0") & ","     '値引額
        strData = strData & CStr(Row("UR_NEBIK_RITU")) & ","            '値引率
        strData = strData & Format(CDec(Row("UR_SORI")), "0") & ","      '粗利額
        strData = strData & CStr(Row("UR_SORI_RITU")) & ","             '粗利額率
        strData = strData & CStr(Row("SO_YOSAN_HI")) & ","              '粗利額予算比
        ' The markdown amount sums purchase-side and transfer-side markdowns. For example,
        ' SI_BAIHEN 1200 and FU_BAIHEN 300 write "1500".
        strData = strData & Format((CDec(Row("SI_BAIHEN")) + CDec(Row("FU_BAIHEN"))), "0") & ","      '売変額
        ' With gintRbn2_Type 1, transfer amounts (ID_) are added into purchase and cost; with 2
        ' they are left out. Any other value writes neither column, so the record has two fewer
        ' fields. A gintRbn3_Type other than 1 or 2 likewise drops only the purchase column.
        Select Case gintRbn2_Type
            Case 1
                Select Case gintRbn3_Type
                    Case 1
                        strData = strData & Format((CDec(Row("SI_UKEI")) + CDec(Row("ID_UKEI"))), "0") & ","      '仕入返品後
                    Case 2
                        ' The markdown is subtracted through the -1 factor. SI_UKEI 10000, ID_UKEI
                        ' 2000 and SI_BAIHEN 500 give 10000 + 2000 - 500 = "11500".
                        strData = strData & Format((CDec(Row("SI_UKEI")) + CDec(Row("ID_UKEI")) + CDec(Row("SI_BAIHEN")) * (-1)), "0") & ","      '仕入返品後
                End Select
                ' Cost under option 1 also includes transfer cost: SI_DKEI 7000 with ID_DKEI 1500
                ' writes "8500".
                strData = strData & Format((CDec(Row("SI_DKEI")) + CDec(Row("ID_DKEI"))), "0") & ","      '売上原価
            Case 2
                Select Case gintRbn3_Type
                    Case 1
                        ' Transfers are excluded here, so only the purchase amount itself is
                        ' written.
                        strData = strData & Format(CDec(Row("SI_UKEI")), "0") & ","                 '仕入返品後
                    Case 2
                        ' Same markdown subtraction as the transfer-inclusive branch but without
                        ' ID_UKEI. SI_UKEI 10000 and SI_BAIHEN 500 write "9500".
                        strData = strData & Format((CDec(Row("SI_UKEI")) + CDec(Row("SI_BAIHEN")) * (-1)), "0") & ","                 '仕入返品後
                End Select
                ' Cost without transfer cost, matching the option-2 purchase column above.
                strData = strData & Format(CDec(Row("SI_DKEI")), "0") & ","                 '売上原価
        End Select
        strData = strData & CStr(Row("SI_YOSAN_HI")) & ","              '仕入予算比
        strData = strData & CStr(Row("SI_NEIRE")) & ","                 '値入率
        ' Transfer amount net of transfer markdown: ID_UKEI 2000 and FU_BAIHEN 300 write "1700".
        ' This column is written whatever gintRbn2_Type is.
        strData = strData & Format((CDec(Row("ID_UKEI")) - CDec(Row("FU_BAIHEN"))), "0") & ","                 '振替返品後
        strData = strData & Format(CDec(Row("ID_DKEI")), "0") & ","          '振替原価
        strData = strData & Format(CDec(Row("ZA_UKEI")), "0") & ","          '在庫売価
        strData = strData & Format(CDec(Row("ZA_DKEI")), "0") & ","          '在庫原価
        strData = strData & Format(CDec(Row("ZAI_DAY")), "0") & ","          '在庫日数
        ' Every field, including this last one, ends with a comma, so each record carries a
        ' trailing separator.
        strData = strData & CStr(Row("KAITEN")) & ","                   '回転率

        '   レコード出力処理 
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = _
                                        RTN_NG Then
            ' The write failure message (20, 20) is shown only when the message lookup itself
            ' succeeds; otherwise the failure is silent apart from the return value.
            With gobjCommDB
                If .FncGET_MSG(20, 20) = RTN_OK Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            ' strData is ByRef and keeps the full built text whether or not the write succeeded.
            fncCSV_Write_Item = RTN_NG
        End If

    End Function

    '''=========================================================================
    '''<summary>画面定義ファイルからＸＭＬファイルの読込処理</summary>
    '''=========================================================================
    Private Sub subXml_画面定義_Read()

        '------------------------------------------------------------------------------
        '   読込み処理 
        '------------------------------------------------------------------------------

        'Xmlファイルの存在チェック
        With gobjCommDB
            ' When gintSYS_TYPE is 1, the system directory copy is preferred and the application
            ' path is the fallback. If neither exists, the path is left at the application path,
            ' which is where subXML_NoFile then creates the file.
            If (.gintSYS_TYPE = 1) Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If (IO.File.Exists(mstrXml画面定義_File) = False) Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With

        ' Only an existing file is deserialized; a missing file takes the default-creation branch
        ' instead.
        If (IO.File.Exists(mstrXml画面定義_File) = True) Then

            'Xmlファイルを読み込み、逆シリアル化する
            Dim sr1 As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' A malformed or mismatched XML makes Deserialize throw, and control goes to the
                ' Catch below.
                mXml画面定義 = CType(serializer.Deserialize(sr1), XmlData)
                ' The reader is closed before conversion so the file is not held open. An
                ' exception from subXml_to_項目Data also lands in the Catch, where the second Close
                ' on the already closed reader has no further effect.
                sr1.Close()
                'デシリアライズされたオブジェクトを表示
                Call subXml_to_項目Data()
            Catch ex As Exception
                'Xmlの逆シリアル化に失敗したときメッセージ表示
                With gobjCommDB
                    ' Message (90, 90) is shown only if it can be fetched; the form closes either
                    ' way.
                    If (.FncGET_MSG(90, 90) = RTN_OK) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr1.Close()
                ' Mono ignores Close on a disabled form, so the host is enabled first.
                Me.Enabled = True
                ' After a failed load the form is closed instead of running with item definitions
                ' that were not fully converted.
                Me.Close()
            End Try
        Else
            ' Defaults are built and saved first; conversion then reads them from the in-memory
            ' object rather than rereading the file just written.
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If

    End Sub

    '''=========================================================================
    '''<summary>画面定義ファイルが無い場合にＸＭＬファイルを本処理にて作成するためのサブルーチン  </summary>
    '''<remarks>画面定義ファイルが無い場合、ＸＭＬファイルは存在しない為、
    '''　　　　　本処理で必要なＸＭＬファイルを作成しておく</remarks>
    '''=========================================================================
    Private Sub subXML_NoFile()

        '   画面のタイトル 
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Xml名称 above is a legend naming each comma position (Name, Flag, Key, PosX, PosY and so
        ' on). Every item string below lists its values in that same order, padded with spaces for
        ' alignment. The padding is part of the field text after Split.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0002,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,部門別商品管理報告書                        ,                  ,"
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0001,001,0220,0100,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,002,0220,0176,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,003,0220,0149,0002,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000099999999,0000000008,00000000,日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0001,004,0220,0180,0003,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,グループ*:     ,0001,005,0220,0230,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:         ,0001,006,0220,0280,0005,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0442,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,009,0220,0498,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,010,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,012,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,印字区分 :   　,0000,013,0220,0330,0000,0000,0999,00001,0001,0:部門別 1:グループ別 2:大分類別　3:店舗別 ,000000000,0000000000000,0000000000009,0000000001,00000001,印字区分を設定してください。　０－３  　　               　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,014,0220,0582,0000,0000,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,015,0220,0480,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' Unlike the other items, this one gives a blank InitFrom and letters for InitTo instead
        ' of digit ranges.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0400,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0450,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0500,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0550,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        'チェック１
        mXml画面定義.Xmlチェック1 = "Use     ,1,印字対象　　,220,400,590,050,2,150,020,個別店舗,2,300,020,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8   ,"
        'チェック２
        mXml画面定義.Xmlチェック2 = "Dummy   ,0,プリント条件,020,320,190,180,1,040,030,在庫あり,1,040,070,変動のみ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"
        'ラジオ１
        mXml画面定義.Xmlラジオ1 = "　Use     ,1,印字区分　　,220,340,750,050,2,150,020,部門別  ,1,300,020,ｸﾞﾙｰﾌﾟ別,1,450,020,大分類別,1,600,020,店舗別  ,0,040,130,在庫数  ,0,040,155,在庫額  ,0,040,180,粗利益率,0,040,205,粗利益額,"
        'ラジオ２
        mXml画面定義.Xmlラジオ2 = "　Use     ,1,仕入に振替　,220,460,590,050,2,150,020,含める  ,1,300,020,含めない,0,388,024,売上金額,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　,0,040,180,粗利益率,0,040,205,粗利益額,"
        'ラジオ３
        mXml画面定義.Xmlラジオ3 = "　Use     ,1,仕入に売変  ,220,510,590,050,1,150,020,含める  ,2,300,020,含めない,0,040,040,月　次  ,0,040,160,NotUse  ,0,040,080,年　次  ,0,040,120,期間指定,0,588,014,box7    ,0,588,014,box8,"

        '売上、帳票ヘッダー定義
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,売上金額,売上単価,　　予算,　予算比,売上値引,　粗利額,　予算比,仕入売価,　予算比,振替売価,在庫売価,　在日数,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,売上数量,売構成比,前年売上,　前年比,　値引率,　粗利率,　売変額,仕入原価,　値入率,振替原価,在庫原価,　回転率,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,店舗,店舗名称,大分類,大分類名称,グループ,グループ名称,部門,部門名称,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        'プリンタ
        mXml画面定義.Xmlプリンター = ""

        '   Xmlへシリアライズ
        Dim sw1 As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)     'ST-002 チェンジ移行対応
        ' The defaults are written to the resolved path, and any existing file is overwritten
        ' (append is False). Shift_JIS matches the encoding the reader uses. A write failure is
        ' not caught here and propagates through subXml_画面定義_Read.
        serializer.Serialize(sw1, Me.mXml画面定義)

        ' Closing flushes the writer, so the file is complete before the conversion that follows.
        sw1.Close()

    End Sub

    '''=========================================================================
    '''<summary>画面定義データを各項目定義へ変換する処理</summary>
    '''=========================================================================
    Private Sub subXml_to_項目Data()

        ' Slot 0 holds the title definition; its home position is set before the title record is
        ' converted into the same slot.
        With gudt項目Data(0)
            .mintHome = 14                                      'ホームポジショニング用
        End With

        ' One array is reused for every split; each converter receives a freshly split array and
        ' its target slot index.
        Dim mArray() As String

        'タイトル定義の読み込み
        mArray = Split(mXml画面定義.Xmlタイトル, cnst_Camma)
        ' The title goes to index 0, while every other item uses its named constant as the slot.
        Call sub各項目定義変換処理(mArray, 0)

        '店舗定義の読み込み
        mArray = Split(mXml画面定義.Xml店舗, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_店舗)

        '年月定義の読み込み
        mArray = Split(mXml画面定義.Xml年月, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_年月)

        '日付定義の読み込み
        mArray = Split(mXml画面定義.Xml日付, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_日付)

        '大分類定義の読み込み
        mArray = Split(mXml画面定義.Xml大分類, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_大分)

        '分類定義の読み込み
        mArray = Split(mXml画面定義.Xml分類, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_分類)

        '部門定義の読み込み
        mArray = Split(mXml画面定義.Xml部門, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_部門)

        '仕入先定義の読み込み
        mArray = Split(mXml画面定義.Xml仕入先, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_仕入先)

        'メーカー定義の読み込み
        mArray = Split(mXml画面定義.Xmlメーカー, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_メーカー)

        '商品定義の読み込み
        mArray = Split(mXml画面定義.Xml商品, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_商品)

        '得意先定義の読み込み
        mArray = Split(mXml画面定義.Xml得意先, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_得意先)

        '担当者定義の読み込み
        mArray = Split(mXml画面定義.Xml担当者, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_担当者)

        'クラス定義の読み込み
        mArray = Split(mXml画面定義.Xmlクラス, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_クラス)

        '委託定義の読み込み
        mArray = Split(mXml画面定義.Xml委託, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_委託)

        'レポート定義の読み込み
        mArray = Split(mXml画面定義.Xmlレポート, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_レポート)

        'レジ定義の読み込み
        mArray = Split(mXml画面定義.Xmlレジ, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_レジ)

        '品番定義の読み込み
        mArray = Split(mXml画面定義.Xml品番, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_品番)

        'カラー定義の読み込み
        mArray = Split(mXml画面定義.Xmlカラー, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_カラー)

        'サイズ定義の読み込み
        mArray = Split(mXml画面定義.Xmlサイズ, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_サイズ)

        'シーズン定義の読み込み
        mArray = Split(mXml画面定義.Xml季節, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_季節)

        '年月日定義の読み込み
        mArray = Split(mXml画面定義.Xml年月日, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_年月日)

        '年月日２定義の読み込み
        mArray = Split(mXml画面定義.Xml年月日２, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_年月日２)

        '年月日３定義の読み込み
        mArray = Split(mXml画面定義.Xml年月日３, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_年月日３)

        '年月日４定義の読み込み
        mArray = Split(mXml画面定義.Xml年月日４, cnst_Camma)
        Call sub各項目定義変換処理(mArray, C_年月日４)

        'チェック1定義の読み込み
        mArray = Split(mXml画面定義.Xmlチェック1, cnst_Camma)
        ' Checkbox and radio strings use a different layout, with a group caption, position and
        ' size, then eight option entries of flag, X, Y and label. They therefore go through their
        ' own converters instead of sub各項目定義変換処理.
        Call subチェックボックス定義変換処理(mArray, C_チェック1)

        'チェック2定義の読み込み
        mArray = Split(mXml画面定義.Xmlチェック2, cnst_Camma)
        Call subチェックボックス定義変換処理(mArray, C_チェック2)

        'ラジオ1定義の読み込み
        mArray = Split(mXml画面定義.Xmlラジオ1, cnst_Camma)
        ' Radio groups share the checkbox layout. The flag per option (1 or 2) is passed through
        ' as read from the definition.
        Call subラジオボックス定義変換処理(mArray, C_ラジオ1)

        'ラジオ2定義の読み込み
        mArray = Split(mXml画面定義.Xmlラジオ2, cnst_Camma)
        Call subラジオボックス定義変換処理(mArray, C_ラジオ2)

        'ラジオ3定義の読み込み
        mArray = Split(mXml画面定義.Xmlラジオ3, cnst_Camma)
        Call subラジオボックス定義変換処理(mArray, C_ラジオ3)

        '売上帳票定義の読み込み
        mArray = Split(mXml画面定義.Xml帳票ヘッダーA, cnst_Camma)
        ' The four header strings feed consecutive header slots. A and B hold paired column
        ' captions, and each string begins with a Dummy field like the item records.
        Call sub帳票ヘッダー項目定義変換処理(mArray, C_ヘッダー1)

        '帳票ヘッダーB項目定義の読み込み
        mArray = Split(mXml画面定義.Xml帳票ヘッダーB, cnst_Camma)
        Call sub帳票ヘッダー項目定義変換処理(mArray, C_ヘッダー2)

        '帳票ヘッダーC項目定義の読み込み
        mArray = Split(mXml画面定義.Xml帳票ヘッダーC, cnst_Camma)
        Call sub帳票ヘッダー項目定義変換処理(mArray, C_ヘッダー3)

        '帳票ヘッダーD項目定義の読み込み
        mArray = Split(mXml画面定義.Xml帳票ヘッダーD, cnst_Camma)
        Call sub帳票ヘッダー項目定義変換処理(mArray, C_ヘッダー4)

        '　プリンタ名の取得
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'コマンド設定値
        mArray = Split(mstrCommand, cnst_Camma)
        ' The command-line string in mstrCommand is split on the same separator but converted
        ' without a slot index. It runs last, after all screen definition items are in place.
        Call subＣｏｍｍａｎｄ項目定義変換処理(mArray)

    End Sub

    '画面定義ファイルのパスをグローバルから格納

    'XML画面定義ファイルのパス

    'コマンドライン設定値

End Class
