''' <summary>
''' F5 on the sample data. A store's department figure is a daily amount times k = store + last
''' digit of the department over the N days of the month (store 1, 鮮魚 102: k = 3); store 1 takes
''' stock on the last day.
''' </summary>
Public Class AggregationTests

    ''' <summary>
    ''' Runs setUp and then one F5 press inside a single Run call, and returns what Modals collected
    ''' during that press; lstSeen is filled from inside the lambda because Run takes an Action and
    ''' gives nothing back.
    ''' </summary>
    Private Shared Function F5(ByVal setUp As Action) As List(Of String)
        Dim lstSeen As List(Of String) = Nothing
        Run(Sub()
                setUp()
                lstSeen = Modals(Sub() Key(5))
            End Sub)
        Return lstSeen
    End Function

    <Fact>
    Public Sub DepartmentFiguresOfOneStoreAndTheStoreTotals()
        Dim lstSeen As List(Of String) = F5(Sub()
                                              End Sub)
        Assert.Contains("mFrmRptPrint", lstSeen)
        ' N is the number of days of the current period, so each current figure below is a daily
        ' figure times N; UR_TAN 200 then follows as 30000N / 150N.
        Dim N As Integer = DaysNow
        Dim r As DataRow = PrintRow(1, 102)
        ' Store 1, department 102 has k = 3, so sales are 10000 × 3 a day and pieces 50 × 3 a day.
        Assert.Equal(30000D * N, CDec(r("UR_URKEI")))
        Assert.Equal(150D * N, CDec(r("UR_KOSU")))
        Assert.Equal(200D, CDec(r("UR_TAN")))
        Assert.Equal("105.3", r("UR_YOSAN_HI"))
        Assert.Equal(27000D * DaysLastYear, CDec(r("UR_KEI_Z")))
        Assert.Equal("2.0", r("UR_NEBIK_RITU"))
        Assert.Equal("鮮魚", r("NAME"))
        ' opening stock cost 871800 x 632100 / 902400, rounded; closing stock from the count
        Dim decCost As Decimal = Int(610666D + 18900D * N + 1050D * N - 660000D)
        ' Cost of sales is the opening stock cost plus the 18900 and 1050 daily terms, less the
        ' closing stock of 660000; the 1050 × N term is the one the purchases test drops when
        ' rbn2_2 is checked.
        Assert.Equal(30000D * N - decCost, CDec(r("UR_SORI")))
        Assert.Equal(960000D, CDec(r("ZA_UKEI")))
        Assert.Equal(660000D, CDec(r("ZA_DKEI")))
        ' Stock days is the closing stock over the daily cost; KAITEN is compared with 365 over
        ' the days already rounded to one decimal, so both sides round the same way.
        Dim strDays As String = Format(660000D / (decCost / N), "0.0")
        Assert.Equal(strDays, Format(CDec(r("ZAI_DAY")), "0.0"))
        Assert.Equal(Format(365D / CDec(strDays), "0.0"), r("KAITEN"))
        Assert.Equal("145.5", r("SI_YOSAN_HI"))
        Assert.Equal("30.0", r("SI_NEIRE"))
        ' store 2 has no count: its closing stock is the book stock less the last day's sales
        Assert.Equal(1200000D + 4000D * N - 41600D, CDec(PrintRow(2, 102)("ZA_UKEI")))
        ' The total row 99999 adds store 1 (k = 3, 30000 a day) and store 2 (k = 4, 40000 a day),
        ' which gives 70000 a day.
        Assert.Equal(70000D * N, CDec(PrintRow(99999, 102)("UR_URKEI")))
        Assert.Equal("店舗合計", gFnc店舗名称取得(99999))
        Assert.Null(PrintRow(1, 399))
        ' 青果 (ZKUBN 2) costs what it sells
        Assert.Equal(0D, CDec(PrintRow(1, 101)("UR_SORI")))
        ' The 18 rows are the 12 store rows and the 6 total rows, the two counts the print-target
        ' theory checks one at a time.
        Assert.Equal(18, gdtbPrint.Rows.Count)
    End Sub

    <Fact>
    Public Sub StoreKindGivesOneRowAStore()
        F5(Sub() gFrmプリント範囲.rbn1_4.Checked = True)
        Assert.Equal(2, gdtbPrint.Rows.Count)
        ' Store 2 takes 60000 a day more than store 1 because k is one higher for each of the six
        ' departments: 6 × 10000.
        Assert.Equal(140000D * DaysNow, CDec(PrintRow(1, 1)("UR_URKEI")))
        Assert.Equal(200000D * DaysNow, CDec(PrintRow(2, 2)("UR_URKEI")))
    End Sub

    <Theory>
    <InlineData(2, 12, 11, 5)>
    <InlineData(3, 9, 1, 10)>
    Public Sub GroupAndMajorCategoryKindsGiveTheirRows(ByVal intKind As Integer, ByVal intRows As Integer, ByVal intCd As Integer, ByVal intK As Integer)
        F5(Sub() If intKind = 2 Then gFrmプリント範囲.rbn1_2.Checked = True Else gFrmプリント範囲.rbn1_3.Checked = True)
        Assert.Equal(intRows, gdtbPrint.Rows.Count)
        Assert.Equal(10000D * intK * DaysNow, CDec(PrintRow(1, intCd)("UR_URKEI")))
    End Sub

    <Theory>
    <InlineData(True, False, 12)>
    <InlineData(False, True, 6)>
    Public Sub PrintTargetKeepsStoreRowsOrTotals(ByVal blnItem As Boolean, ByVal blnAll As Boolean, ByVal intRows As Integer)
        F5(Sub()
               gFrmプリント範囲.chk1_1.Checked = blnItem
               gFrmプリント範囲.chk1_2.Checked = blnAll
           End Sub)
        Assert.Equal(intRows, gdtbPrint.Rows.Count)
        ' Each row must be a total row (TENPO 99999) exactly when only the totals are printed, and
        ' a store row otherwise.
        Assert.All(gdtbPrint.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(blnAll, CInt(r("TENPO")) = 99999))
    End Sub

    <Fact>
    Public Sub PurchasesWithoutTransfersAndWithMarkdowns()
        F5(Sub()
               gFrmプリント範囲.rbn2_2.Checked = True
               gFrmプリント範囲.rbn3_1.Checked = True
           End Sub)
        Dim N As Integer = DaysNow
        Dim r As DataRow = PrintRow(1, 102)
        Assert.Equal("136.4", r("SI_YOSAN_HI"))
        ' The markup rate is 100 less cost over retail as a percentage, with 18900 of cost against
        ' 26700 a day.
        Assert.Equal(Format(100 - 18900D / 26700D * 100, "0.0"), r("SI_NEIRE"))
        Assert.Equal(30000D * N - Int(610666D + 18900D * N - 660000D), CDec(r("UR_SORI")))
    End Sub

    <Fact>
    Public Sub TickedStoresAloneAreAggregated()
        Dim SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        If Not IO.File.Exists(DefFile) Then Run(Sub()
                                                End Sub)
        Dim strDef As String = IO.File.ReadAllText(DefFile, SJIS)
        Dim intRows As Integer, lstAfterF3 As List(Of String) = Nothing
        Try
            ' Changes the store code in the Xml店舗 entry of the definition file from 0001 to 0010
            ' before the run; the file is read and written in Shift_JIS, and the Finally puts the
            ' original text back so later tests read it unchanged.
            IO.File.WriteAllText(DefFile, strDef.Replace("<Xml店舗>Dummy,店舗コード*:   ,0001,", "<Xml店舗>Dummy,店舗コード*:   ,0010,"), SJIS)
            Run(Sub()
                    ' Ticks the second entry of the store list, after which only store 2 and the
                    ' total rows may appear.
                    gFrmプリント範囲.gFrm店舗選択.SetItemChecked(1, True)
                    Modals(Sub() Key(5))
                    intRows = gdtbPrint.Rows.Count
                    Assert.All(gdtbPrint.Rows.Cast(Of DataRow), Sub(r) Assert.Contains(CInt(r("TENPO")), {2, 99999}))
                    ' F3 unticks the list again: no store is left to aggregate
                    Key(3)
                    lstAfterF3 = Modals(Sub() Key(5))
                End Sub)
        Finally
            IO.File.WriteAllText(DefFile, strDef, SJIS)
        End Try
        ' intRows and lstAfterF3 are checked only after the file has been restored, so a failed
        ' check cannot leave the changed file behind.
        Assert.Equal(12, intRows)
        Assert.Equal({"MessageBoxForm"}, lstAfterF3)
    End Sub

    <Fact>
    Public Sub NoDataShowsMessage15()
        Dim lstSeen As List(Of String) = F5(Sub()
                                              gFrmプリント範囲.txt日付From.Text = "2000/01/01"
                                              gFrmプリント範囲.txt日付To.Text = "2000/01/31"
                                          End Sub)
        ' A January 2000 range has no data, so F5 shows only a message box and leaves gdtbPrint
        ' empty.
        Assert.Equal({"MessageBoxForm"}, lstSeen)
        Assert.Equal(0, gdtbPrint.Rows.Count)
    End Sub

End Class
