' Copies split definition records into shared structures for check boxes, radio boxes, input
' items, commands and report headers, and lays out the columns of the working DataTables. Each
' converter reads a string array by fixed position into the element of a global array chosen by
' intI. The item converters leave element 0 unread, while the command converter starts at element
' 0. Numeric fields go through implicit String conversion, so a non-numeric value throws
' InvalidCastException. The table setups clear a global table, add typed columns with defaults and
' set a primary key. subMainDataTable_Set also clones its finished schema into four other tables,
' so those tables only get columns once it has run.
Imports System.Data
Imports System.Data.OleDb
Imports GrapeCity.ActiveReports

Partial Public Class mFrmH2402NS
    Inherits System.Windows.Forms.Form

    '*****************************************************************************************************************
    ' ■名称         : チェックボックス定義変換処理
    ' ■機能説明     : チェックボックス項目定義情報構造体への設定
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' The record holds six group-box fields in elements 1 to 6, then eight blocks of four
        ' fields each: flag, X, Y and name. Block n starts at element 7 + 4 × (n − 1), so block 5
        ' starts at 7 + 16 = 23 and its name is at 26. The array therefore needs at least 39
        ' elements (0 to 38), or the reads below throw IndexOutOfRangeException.
        With gudtチェックボックス項目Data(intI)

            ' These assignments convert the String implicitly to the field's type, so an empty or
            ' non-numeric field throws at the first such line and leaves the rest of the element
            ' partly filled.
            .mintFlag = strData(1)                                                  '01.印刷フラグ
            .mstrGbxNm = strData(2)                                                 '02.グループ名
            .mintLocationX = strData(3)                                             '03.座標X
            .mintLocationY = strData(4)                                             '04.座標Y
            .mintSizeWidth = strData(5)                                             '05.サイズ幅
            .mintSizeHeight = strData(6)                                            '06.サイズ高さ

            '07.チェックボックス１フラグ
            '08.チェックボックス１表示位置／座標Ｘ
            '09.チェックボックス１表示位置／座標Ｙ
            '10.チェックボックス１名称
            .mblnchkNm1Flag = strData(7)
            ' The flag is stored as given. The same raw value is tested again below against 2 to
            ' set the box's initial checked state.
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            ' Trim strips leading and trailing spaces from the label, so padded text in the record
            ' does not shift or widen the caption.
            .mstrchkNm1 = Trim(strData(10))

            '11.チェックボックス２フラグ
            '12.チェックボックス２表示位置／座標Ｘ
            '13.チェックボックス２表示位置／座標Ｙ
            '14.チェックボックス２名称
            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = Trim(strData(14))


            '15.チェックボックス３フラグ
            '16.チェックボックス３表示位置／座標Ｘ
            '17.チェックボックス３表示位置／座標Ｙ
            '18.チェックボックス３名称
            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = Trim(strData(18))

            '19.チェックボックス４フラグ
            '20.チェックボックス４表示位置／座標Ｘ
            '21.チェックボックス４表示位置／座標Ｙ
            '22.チェックボックス４名称
            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = Trim(strData(22))

            '23.チェックボックス５フラグ
            '24.チェックボックス５表示位置／座標Ｘ
            '25.チェックボックス５表示位置／座標Ｙ
            '26.チェックボックス５名称
            .mblnchkNm5Flag = strData(23)                                           '23.チェックボックスフラグ
            .mintchkNm5_X = strData(24)                                             '24.位置X
            .mintchkNm5_Y = strData(25)                                             '25.位置Y
            .mstrchkNm5 = Trim(strData(26))                                         '26.選択内容

            '27.チェックボックス６フラグ
            '28.チェックボックス６表示位置／座標Ｘ
            '29.チェックボックス６表示位置／座標Ｙ
            '30.チェックボックス６名称
            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = Trim(strData(30))

            '31.チェックボックス７フラグ
            '32.チェックボックス７表示位置／座標Ｘ
            '33.チェックボックス７表示位置／座標Ｙ
            '34.チェックボックス７名称
            .mblnchkNm7Flag = strData(31)
            .mintchkNm7_X = strData(32)
            .mintchkNm7_Y = strData(33)
            .mstrchkNm7 = Trim(strData(34))

            '35.チェックボックス８フラグ
            '36.チェックボックス８表示位置／座標Ｘ
            '37.チェックボックス８表示位置／座標Ｙ
            '38.チェックボックス８名称
            .mblnchkNm8Flag = strData(35)
            .mintchkNm8_X = strData(36)
            .mintchkNm8_Y = strData(37)
            .mstrchkNm8 = Trim(strData(38))

            ' Each box is tested on its own, so any number of the eight check boxes can start
            ' checked. A flag of 2 sets _Chk to True, and any other number leaves _Chk as it was,
            ' because nothing here sets it to False. CInt throws if the flag text is not numeric.
            If CInt(strData(7)) = 2 Then .mblnchkNm1_Chk = True
            If CInt(strData(11)) = 2 Then .mblnchkNm2_Chk = True
            If CInt(strData(15)) = 2 Then .mblnchkNm3_Chk = True
            If CInt(strData(19)) = 2 Then .mblnchkNm4_Chk = True
            If CInt(strData(23)) = 2 Then .mblnchkNm5_Chk = True
            If CInt(strData(27)) = 2 Then .mblnchkNm6_Chk = True
            If CInt(strData(31)) = 2 Then .mblnchkNm7_Chk = True
            If CInt(strData(35)) = 2 Then .mblnchkNm8_Chk = True

        End With

    End Sub

    '*****************************************************************************************************************
    ' ■名称         : ラジオボックス定義変換処理
    ' ■機能説明     : ラジオボックス項目定義情報構造体への設定
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' The radio record uses the same layout as the check-box record: group fields in 1 to 6,
        ' then eight four-field blocks from element 7. The values go into the radio-box array
        ' element intI.
        With gudtラジオボックス項目Data(intI)

            .mintFlag = strData(1)                                                  '01.印刷フラグ
            .mstrGbxNm = strData(2)                                                 '02.グループ名
            .mintLocationX = strData(3)                                             '03.座標X
            .mintLocationY = strData(4)                                             '04.座標Y
            .mintSizeWidth = strData(5)                                             '05.サイズ幅
            .mintSizeHeight = strData(6)                                            '06.サイズ高さ

            '07.チェックボックス１フラグ
            '08.チェックボックス１表示位置／座標Ｘ
            '09.チェックボックス１表示位置／座標Ｙ
            '10.チェックボックス１名称
            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = Trim(strData(10))

            '11.チェックボックス２フラグ
            '12.チェックボックス２表示位置／座標Ｘ
            '13.チェックボックス２表示位置／座標Ｙ
            '14.チェックボックス２名称
            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = Trim(strData(14))


            '15.チェックボックス３フラグ
            '16.チェックボックス３表示位置／座標Ｘ
            '17.チェックボックス３表示位置／座標Ｙ
            '18.チェックボックス３名称
            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = Trim(strData(18))

            '19.チェックボックス４フラグ
            '20.チェックボックス４表示位置／座標Ｘ
            '21.チェックボックス４表示位置／座標Ｙ
            '22.チェックボックス４名称
            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = Trim(strData(22))

            '23.チェックボックス５フラグ
            '24.チェックボックス５表示位置／座標Ｘ
            '25.チェックボックス５表示位置／座標Ｙ
            '26.チェックボックス５名称
            .mblnchkNm5Flag = strData(23)                                           '23.チェックボックスフラグ
            .mintchkNm5_X = strData(24)                                             '24.位置X
            .mintchkNm5_Y = strData(25)                                             '25.位置Y
            .mstrchkNm5 = Trim(strData(26))                                         '26.選択内容

            '27.チェックボックス６フラグ
            '28.チェックボックス６表示位置／座標Ｘ
            '29.チェックボックス６表示位置／座標Ｙ
            '30.チェックボックス６名称
            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = Trim(strData(30))

            '31.チェックボックス７フラグ
            '32.チェックボックス７表示位置／座標Ｘ
            '33.チェックボックス７表示位置／座標Ｙ
            '34.チェックボックス７名称
            .mblnchkNm7Flag = strData(31)
            .mintchkNm7_X = strData(32)
            .mintchkNm7_Y = strData(33)
            .mstrchkNm7 = Trim(strData(34))

            '35.チェックボックス８フラグ
            '36.チェックボックス８表示位置／座標Ｘ
            '37.チェックボックス８表示位置／座標Ｙ
            '38.チェックボックス８名称
            .mblnchkNm8Flag = strData(35)
            .mintchkNm8_X = strData(36)
            .mintchkNm8_Y = strData(37)
            .mstrchkNm8 = Trim(strData(38))

            ' Unlike the check-box version, this is an ElseIf chain, so at most one option starts
            ' selected, and it is the lowest-numbered block whose flag is 2. For example, if
            ' elements 11 and 23 both hold 2, only mblnchkNm2_Chk becomes True and block 5 is
            ' ignored. If no flag is 2, no _Chk field is changed.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True
            ElseIf CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True
            ElseIf CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True
            ElseIf CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True
            ElseIf CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True
            ElseIf CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True
            ElseIf CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True
            ElseIf CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True
            End If

        End With

    End Sub

    '*****************************************************************************************************************
    ' ■名称         : 各項目定義変換処理
    ' ■機能説明     : 各項目定義情報構造体への設定
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Fills the item element intI from elements 1 to 18 in order. Elements 13 and 14 are read
        ' differently depending on which item is being loaded.
        With gudt項目Data(intI)
            .mstrName = strData(1)                                                  '01.項目名
            .mintFlag = strData(2)                                                  '02.項目フラグ
            .mintKey = strData(3)                                                   '03.キー項目
            .mintPosX = strData(4)                                                  '04.X座標
            .mintPosY = strData(5)                                                  '05.Y座標
            .mintIndex = strData(6)                                                 '06.Index
            .mintTabStop = strData(7)                                               '07.タブスト
            .mintHome = strData(8)                                                  '08.規定値
            .mintOrder = strData(9)                                                 '09.入力順
            .mintNoteFlag = strData(10)                                             '10.ノート
            .mstrNoteContents = strData(11)                                         '11.ノート内容
            ' The text-conversion setting is taken from element 12 only when the item flag
            ' converted to 1. For any other flag it is forced to 0 and element 12 is ignored, even
            ' if it holds a value.
            If .mintFlag = 1 Then
                .mintToTxtFlag = strData(12)                                        '12.テキスト変換
            Else
                .mintToTxtFlag = 0
            End If
            ' For the C_品番 item, elements 13 and 14 are kept as text and only the upper value is
            ' trimmed. For every other item they are converted to Long, so non-numeric text there
            ' throws. Each branch fills only its own pair of fields and leaves the other pair
            ' untouched.
            If intI = C_品番 Then                                                  '13.設定１　テキスト変換のある
                .mstrInitFrom = strData(13)
                .mstrInitTo = Trim(strData(14))                                     '14.設定２　コード入力
            Else
                .mlngInitFrom = strData(13)                                         '13.設定１　テキスト変換のないもの
                .mlngInitTo = strData(14)                                           '14.設定２　コード入力
            End If
            .mintNnsMaxByte = strData(15)                                           '15.入力項目バイト数
            .mintCopyFlag = strData(16)                                             '16.複写区分
            ' The two memo fields are copied untrimmed, and no other code here reads them.
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub

    '*****************************************************************************************************************
    ' ■名称         : コマンド項目処理
    ' ■機能説明     : コマンド項目情報構造体への設定
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        ' i is the 0-based position in the command record, which maps to command slot i + 1.
        Dim i As Integer

        'コマンド格納
        For i = LBound(strData) To UBound(strData)
            Select Case i
                Case 0
                    gudtCommandData(1).mstrConnand = strData(i)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(i)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(i)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(i)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(i)
            End Select
        Next

    End Sub

    '*****************************************************************************************************************
    ' ■名称         : 帳票ヘッダー項目定義変換処理
    ' ■機能説明     : 帳票ヘッダー項目定義情報構造体への設定
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Copies header names 1 to 30 from elements 1 to 30 without trimming, so the array needs
        ' at least 31 elements. Literals such as 01 and 09 are ordinary integers, so strData(01)
        ' is strData(1).
        With gudt帳票ヘッダー項目Data(intI)

            .mstrHeaderNm1 = strData(01)
            .mstrHeaderNm2 = strData(02)
            .mstrHeaderNm3 = strData(03)
            .mstrHeaderNm4 = strData(04)
            .mstrHeaderNm5 = strData(05)
            .mstrHeaderNm6 = strData(06)
            .mstrHeaderNm7 = strData(07)
            .mstrHeaderNm8 = strData(08)
            .mstrHeaderNm9 = strData(09)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)

        End With

    End Sub

    '*****************************************************************************************************************
    ' ■関数名       : subBumonSDataTable_Set
    ' ■機能説明     : 部門毎部門テーブルに主キー及びデフォルト値を設定する。
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub subBumonSDataTable_Set()

        ' Holds the DataColumn references that form the primary key. DataTable.PrimaryKey takes an
        ' array of columns.
        Dim dc() As DataColumn

        ' Clear removes rows but not columns. A table that already has these columns would make
        ' the Add calls below throw DuplicateNameException, so this expects a table whose schema
        ' is still empty.
        gdtbBumonS.Clear()

        ' A one-element array gives a single-column key on BUMON.
        ReDim dc(0)

        ' Columns.Add returns the new column, and that return value is captured here for the key.
        ' Type.GetType("System.Int32") resolves the core Int32 type by name.
        dc(0) = gdtbBumonS.Columns.Add("BUMON", System.Type.GetType("System.Int32"))
        gdtbBumonS.Columns("BUMON").DefaultValue = 0
        ' With BUMON as the primary key, each department appears once and rows can be looked up
        ' with Rows.Find(BUMON). Adding a second row with the same BUMON throws
        ' ConstraintException. Because the default is 0, two rows added without setting BUMON also
        ' collide.
        gdtbBumonS.PrimaryKey = dc

        ' The remaining columns are plain Int32 values with default 0, so new rows hold 0 rather
        ' than DBNull and can be summed or compared without null checks.
        gdtbBumonS.Columns.Add("BUNRI", System.Type.GetType("System.Int32"))
        gdtbBumonS.Columns("BUNRI").DefaultValue = 0

        gdtbBumonS.Columns.Add("DBNRI", System.Type.GetType("System.Int32"))
        gdtbBumonS.Columns("DBNRI").DefaultValue = 0

        gdtbBumonS.Columns.Add("BKUBN2", System.Type.GetType("System.Int32"))
        gdtbBumonS.Columns("BKUBN2").DefaultValue = 0

        gdtbBumonS.Columns.Add("ZKUBN", System.Type.GetType("System.Int32"))
        gdtbBumonS.Columns("ZKUBN").DefaultValue = 0

    End Sub


    '*****************************************************************************************************************
    ' ■関数名       : subMainDataTable_Set
    ' ■機能説明     : メインテーブルに主キー及びデフォルト値を設定する。
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub subMainDataTable_Set()

        Dim dc() As DataColumn

        gdtbMainB.Clear()

        ' A two-element array makes a composite key of TENPO and then CD. Rows.Find must be given
        ' the values in that order, for example Find(New Object() {tenpo, cd}).
        ReDim dc(1)

        dc(0) = gdtbMainB.Columns.Add("TENPO", System.Type.GetType("System.Int32"))
        dc(1) = gdtbMainB.Columns.Add("CD", System.Type.GetType("System.Int32"))

        gdtbMainB.Columns("TENPO").DefaultValue = 0
        gdtbMainB.Columns("CD").DefaultValue = 0
        ' Uniqueness applies to the pair. Rows (1, 10) and (1, 20) can coexist, but a second (1,
        ' 10) throws ConstraintException.
        gdtbMainB.PrimaryKey = dc

        ' The value columns below have defaults so a new row starts with 0 or "" in every field.
        ' DataColumn converts the Integer 0 to the column's Decimal type when the default is
        ' assigned.
        gdtbMainB.Columns.Add("SUBG", System.Type.GetType("System.Int32"))
        gdtbMainB.Columns("SUBG").DefaultValue = 0
        gdtbMainB.Columns.Add("SUBD", System.Type.GetType("System.Int32"))
        gdtbMainB.Columns("SUBD").DefaultValue = 0
        gdtbMainB.Columns.Add("SUBT", System.Type.GetType("System.Int32"))
        gdtbMainB.Columns("SUBT").DefaultValue = 0
        ' String columns default to "" rather than DBNull, so code reading them gets an empty
        ' string from a row where they were never set.
        gdtbMainB.Columns.Add("NAME", System.Type.GetType("System.String"))
        gdtbMainB.Columns("NAME").DefaultValue = ""
        gdtbMainB.Columns.Add("UR_URKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_URKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("UR_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_DKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("UR_KOSU", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_KOSU").DefaultValue = 0
        gdtbMainB.Columns.Add("UR_TAN", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_TAN").DefaultValue = 0
        ' Several _HI, KAITEN and SI_NEIRE columns are String while their neighbours are Decimal.
        ' Values written to them are stored as text, and the table does not format them.
        gdtbMainB.Columns.Add("UR_HI", System.Type.GetType("System.String"))
        gdtbMainB.Columns("UR_HI").DefaultValue = ""
        gdtbMainB.Columns.Add("UR_YOSAN", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_YOSAN").DefaultValue = 0
        gdtbMainB.Columns.Add("UR_KEI_Z", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_KEI_Z").DefaultValue = 0
        gdtbMainB.Columns.Add("UR_YOSAN_HI", System.Type.GetType("System.String"))
        gdtbMainB.Columns("UR_YOSAN_HI").DefaultValue = ""
        gdtbMainB.Columns.Add("UR_KEI_Z_HI", System.Type.GetType("System.String"))
        gdtbMainB.Columns("UR_KEI_Z_HI").DefaultValue = ""
        gdtbMainB.Columns.Add("UR_NEBIK", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_NEBIK").DefaultValue = 0
        gdtbMainB.Columns.Add("UR_NEBIK_RITU", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_NEBIK_RITU").DefaultValue = 0
        gdtbMainB.Columns.Add("UR_SORI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_SORI").DefaultValue = 0
        gdtbMainB.Columns.Add("UR_SORI_RITU", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("UR_SORI_RITU").DefaultValue = 0
        gdtbMainB.Columns.Add("SO_YOSAN", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SO_YOSAN").DefaultValue = 0
        gdtbMainB.Columns.Add("SO_YOSAN_HI", System.Type.GetType("System.String"))
        gdtbMainB.Columns("SO_YOSAN_HI").DefaultValue = ""
        gdtbMainB.Columns.Add("SI_BAIHEN", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SI_BAIHEN").DefaultValue = 0
        gdtbMainB.Columns.Add("SI_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SI_UKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("SI_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SI_DKEI").DefaultValue = 0

        gdtbMainB.Columns.Add("SI_YOSAN", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SI_YOSAN").DefaultValue = 0
        gdtbMainB.Columns.Add("SI_YOSAN_HI", System.Type.GetType("System.String"))
        gdtbMainB.Columns("SI_YOSAN_HI").DefaultValue = ""
        gdtbMainB.Columns.Add("SI_NEIRE", System.Type.GetType("System.String"))
        gdtbMainB.Columns("SI_NEIRE").DefaultValue = ""
        gdtbMainB.Columns.Add("ID_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("ID_UKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("ID_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("ID_DKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("ZA_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("ZA_UKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("ZA_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("ZA_DKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("ZAI_DAY", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("ZAI_DAY").DefaultValue = 0
        gdtbMainB.Columns.Add("KAITEN", System.Type.GetType("System.String"))
        gdtbMainB.Columns("KAITEN").DefaultValue = ""
        gdtbMainB.Columns.Add("SZ_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SZ_UKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("SZ_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SZ_DKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("SZAIKO_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SZAIKO_UKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("SZAIKO_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("SZAIKO_DKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("EZ_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("EZ_UKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("EZ_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("EZ_DKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("EZAIKO_UKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("EZAIKO_UKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("EZAIKO_DKEI", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("EZAIKO_DKEI").DefaultValue = 0
        gdtbMainB.Columns.Add("FU_BAIHEN", System.Type.GetType("System.Decimal"))
        gdtbMainB.Columns("FU_BAIHEN").DefaultValue = 0
        ' Columns.Add returns the column, so setting DefaultValue on the result here has the same
        ' effect as the two-line pattern used above.
        gdtbMainB.Columns.Add("ET_UKEI", System.Type.GetType("System.Decimal")).DefaultValue = 0
        gdtbMainB.Columns.Add("ET_DKEI", System.Type.GetType("System.Decimal")).DefaultValue = 0

        ' Clone copies the finished schema, including columns, defaults and the TENPO+CD primary
        ' key, but no rows. That is why these lines must come after every Add above: a column
        ' added to gdtbMainB later would not appear in the clones. Each call replaces these four
        ' tables with new empty ones, so rows held by the previous instances are no longer
        ' reachable through these variables.
        gdtbMainG = gdtbMainB.Clone
        gdtbMainD = gdtbMainB.Clone
        gdtbMainT = gdtbMainB.Clone
        gdtbPrint = gdtbMainB.Clone
    End Sub


    '*****************************************************************************************************************
    ' ■関数名       : subTotalDataTable_Set
    ' ■機能説明     : テンポ、分類毎合計テーブルに主キー及びデフォルト値を設定する。
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub subTotalDataTable_Set()

        Dim dc() As DataColumn

        ' As with the other setups, Clear removes only rows, so this expects a table without these
        ' columns yet.
        gdtbTotal.Clear()

        ' This uses the same composite TENPO+CD key as the main table, so each store and code pair
        ' holds a single URKEI total. Rows.Find takes the values in TENPO, CD order.
        ReDim dc(1)

        dc(0) = gdtbTotal.Columns.Add("TENPO", System.Type.GetType("System.Int32"))
        dc(1) = gdtbTotal.Columns.Add("CD", System.Type.GetType("System.Int32"))

        gdtbTotal.Columns("TENPO").DefaultValue = 0
        gdtbTotal.Columns("CD").DefaultValue = 0
        gdtbTotal.PrimaryKey = dc

        ' The single Decimal total defaults to 0, so adding to a freshly created row starts from
        ' zero rather than DBNull.
        gdtbTotal.Columns.Add("URKEI", System.Type.GetType("System.Decimal"))
        gdtbTotal.Columns("URKEI").DefaultValue = 0
    End Sub

    '*****************************************************************************************************************
    ' ■関数名       : subtenpoSDataTable_Set
    ' ■機能説明     : 店別店テーブルに主キー及びデフォルト値を設定する。
    ' ■戻り値       : なし
    '*****************************************************************************************************************
    Private Sub subtenpoSDataTable_Set()

        Dim dc() As DataColumn

        ' Clears only rows, like the other setups. This table gets just one key column, TENPO.
        gdtbTenpoS.Clear()

        ReDim dc(0)

        dc(0) = gdtbTenpoS.Columns.Add("TENPO", System.Type.GetType("System.Int32"))
        gdtbTenpoS.Columns("TENPO").DefaultValue = 0
        ' With TENPO as the primary key, each store appears at most once and can be found with
        ' Rows.Find(TENPO). A duplicate TENPO, including two rows left at the default 0, throws
        ' ConstraintException.
        gdtbTenpoS.PrimaryKey = dc                                          '--------------- ADD 2016/07/14 ----------

    End Sub

End Class
