Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>The file choice answers as the test sets it, in place of the save dialog.</summary>
Public Class ChosenFile
    Inherits clsCommDB.mclsCommDB

    ''' <summary>
    ''' This is the full path the choice reports. Its folder also becomes the write path.
    ''' </summary>
    Public mstrFile As String
    ''' <summary>
    ''' This is the status returned as the result of the choice. Here 0 means a file was chosen,
    ''' while 1, 2 and 9 lead to messages 21, 23 and 20.
    ''' </summary>
    Public mintStatus As Integer

    ''' <summary>
    ''' No window opens here. The override only sets the file name, its folder and the status of the
    ''' choice.
    ''' </summary>
    Public Overrides Sub pfcCSV_Write_Main()
        mstrCSV_Write_File_Name = mstrFile
        mstrCSV_Write_Path = Path.GetDirectoryName(mstrFile)
        mintCSV_Write_Status = mintStatus
    End Sub
End Class

Public Class OutputTests

    ''' <summary>
    ''' CSV output is read back as Shift_JIS.
    ''' </summary>
    Private Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Runs one session: applies setUp, then presses intKey while Modals closes any box it opens.
    ''' It returns the chosen path, which may hold no file if the output was refused, and passes the
    ''' key panel's message back through strMsg.
    ''' </summary>
    Private Shared Function Output(ByVal intKey As Integer, ByVal strExt As String, ByVal intStatus As Integer, ByVal setUp As Action, ByRef strMsg As String) As String
        ' A new GUID folder on each call means no earlier run can have left a file at this path,
        ' so the File.Exists checks are meaningful.
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "h2402ns-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Dim objFile As New ChosenFile With {.mstrFile = Path.Combine(strDir, "out" & strExt), .mintStatus = intStatus}
        Dim strShown As String = ""
        Run(Sub()
                setUp()
                Modals(Sub() Key(intKey))
                strShown = gFrmプリント範囲.CntFP.mcntFPstrMsg
            End Sub, objFile)
        ' strShown is needed because a ByRef parameter cannot be used inside a lambda.
        strMsg = strShown
        Return objFile.mstrFile
    End Function

    ''' <summary>
    ''' Opens its own connection from the startup path, so it works outside a session after Run has
    ''' ended.
    ''' </summary>
    Private Shared Function MsgText(ByVal intNo As Integer) As String
        Dim objDB As New clsCommDB.mclsCommDB With {.mstrPATH = Application.StartupPath}
        objDB.pfc共通開始(Nothing)
        objDB.pfcDBOpen()
        objDB.FncGET_MSG(intNo, intNo)
        objDB.mcnnMate.Close()
        Return objDB.mstrMsg_1
    End Function

    <Fact>
    Public Sub CsvOfDepartmentsHasHeadHeadingsAndOneLineAStoreRow()
        Dim strMsg As String = Nothing
        Dim strFile As String = Output(8, ".csv", 0, Sub()
                                                      End Sub, strMsg)
        Dim strLines() As String = File.ReadAllLines(strFile, SJIS)
        Dim N As Integer = DaysNow
        Assert.Equal("部門別商品管理報告書(H2402NS)", strLines(0))
        Assert.StartsWith("店舗,店舗名称,大分類,大分類名称,グループ,グループ名称,部門,部門名称,売上金額,売上数量,売上単価,売構成比,", strLines(2))
        Dim strRows() As String = strLines.Skip(3).ToArray()
        Assert.Equal(12, strRows.Length)
        ' Single fails if no row matches, or if more than one does.
        Dim strRow() As String = strRows.Single(Function(l) l.StartsWith("1,本店,1,食品,11,生鮮,102,鮮魚,")).Split(","c)
        Assert.Equal({CStr(30000 * N), CStr(150 * N), "200"}, strRow.Skip(8).Take(3).ToArray())
        ' Offsets count on from the sales amount field at index 8. For a 30-day month the expected
        ' value is -300·30 - 1800 = -10800.
        Assert.Equal(CStr(-300 * N - 1800), strRow(8 + 13))
        Assert.Equal(CStr(28800 * N), strRow(8 + 14))
        Assert.Equal(CStr(19950 * N), strRow(8 + 15))
        Assert.Equal(MsgText(27), strMsg)
        ' A successful write is expected to save its folder in the settings file as the last CSV
        ' path.
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & Path.GetDirectoryName(strFile) & "</XmlCSV_WRITE_PATHLast>", File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Public Sub CsvOfStoresWithoutTransfersAndWithMarkdowns()
        Dim strMsg As String = Nothing
        Dim strFile As String = Output(8, ".csv", 0, Sub()
                                                      gFrmプリント範囲.rbn1_4.Checked = True
                                                      gFrmプリント範囲.rbn2_2.Checked = True
                                                      gFrmプリント範囲.rbn3_1.Checked = True
                                                  End Sub, strMsg)
        Dim strLines() As String = File.ReadAllLines(strFile, SJIS)
        Assert.StartsWith("店舗,店舗名称,売上金額,売上数量,", strLines(2))
        ' Two data rows follow the three header lines.
        Assert.Equal(2, strLines.Length - 3)
        Dim strRow() As String = strLines(3).Split(","c)
        Assert.Equal({"1", "本店", CStr(140000 * DaysNow)}, strRow.Take(3).ToArray())
        ' purchases alone (k = 14 over the store's departments), and their cost
        Assert.Equal(CStr(14 * 9000 * DaysNow), strRow(2 + 14))
        Assert.Equal(CStr(14 * 6300 * DaysNow), strRow(2 + 15))
    End Sub

    ''' <summary>
    ''' Each status that stands for no usable file choice should leave its own message and write
    ''' nothing.
    ''' </summary>
    <Theory>
    <InlineData(1, 21)>
    <InlineData(2, 23)>
    <InlineData(9, 20)>
    Public Sub CsvChoiceNotMadeShowsItsMessageAndWritesNothing(ByVal intStatus As Integer, ByVal intMsg As Integer)
        Dim strMsg As String = Nothing
        Dim strFile As String = Output(8, ".txt", intStatus, Sub()
                                                               End Sub, strMsg)
        Assert.Equal(MsgText(intMsg), strMsg)
        Assert.False(File.Exists(strFile))
    End Sub

    <Fact>
    Public Sub CsvAfterAFailedAggregationWritesNothing()
        Dim strMsg As String = Nothing
        Dim strFile As String = Output(8, ".csv", 0, Sub()
                                                      Modals(Sub() Key(5))
                                                      ' the database goes away for the aggregation
                                                      gFrm集計明細.gcnnMate = New Oracle.DataAccess.Client.OracleConnection
                                                  End Sub, strMsg)
        ' Any message except success message 27 is accepted here.
        Assert.NotEqual(MsgText(27), strMsg)
        Assert.False(File.Exists(strFile))
    End Sub

    <Fact>
    Public Sub PdfHasTheReportsPagesWithThePrintTablesFigures()
        Dim strMsg As String = Nothing
        ' Only store 1 is printed. The report is then rebuilt from gdtbPrint so its pages can be
        ' compared with the file.
        Dim strFile As String = Output(7, ".PDF", 0, Sub() gFrmプリント範囲.txt店舗To.Text = "1", strMsg)
        Dim rpt As New rptH2402NS With {.DataSource = gdtbPrint}
        rpt.Run()
        ' Page objects are counted in the raw PDF as "/Type /Page" not followed by "s", which
        ' leaves out the /Pages tree node.
        Dim intPages As Integer = Regex.Matches(File.ReadAllText(strFile, Text.Encoding.ASCII), "/Type\s*/Page[^s]").Count
        Assert.Equal(rpt.Document.Pages.Count, intPages)
        ' Text items from all the rebuilt pages are gathered, so figures are matched in their
        ' formatted form with thousands separators.
        Dim strTexts As List(Of String) = rpt.Document.Pages.SelectMany(Function(p) p.Items).Select(Function(i) i.Text).ToList()
        Assert.Contains("鮮魚", strTexts)
        Assert.Contains("店舗合計", strTexts)
        Assert.Contains(Format(30000 * DaysNow, "#,##0"), strTexts)
        Assert.Contains(Format(28800 * DaysNow, "#,##0"), strTexts)
    End Sub

    <Fact>
    Public Sub PdfChoiceCancelledShowsMessage21()
        Dim strMsg As String = Nothing
        Dim strFile As String = Output(7, ".PDF", 1, Sub()
                                                       End Sub, strMsg)
        Assert.Equal(MsgText(21), strMsg)
        Assert.False(File.Exists(strFile))
    End Sub

    ''' <summary>
    ''' Key 17 is Shift+F5 by the n + 12 rule and opens the settings form. There the PDF printer is
    ''' picked and OK is pressed.
    ''' </summary>
    <Fact>
    Public Sub SettingsFormPutsThePrinterChosenInUseAndInTheDefinitionForTheNextStart()
        Dim strHeader As String = ""
        Try
            Run(Sub()
                    Modals(Sub() Key(17),
                           Sub(f)
                               f.Controls("cmbPrinter").Text = "PDF"
                               DirectCast(f.Controls("btnOK"), Button).PerformClick()
                           End Sub)
                    strHeader = gFrmプリント範囲.CntHP.lblInfo.Text
                End Sub)
            Assert.Equal("PDF", gstrPrinterNm)
            Assert.EndsWith("PDF", strHeader)
            ' A fresh session has to read the printer back from the saved definition. The file is
            ' deleted afterwards so that later tests start without it.
            Run(Sub() strHeader = gFrmプリント範囲.CntHP.lblInfo.Text)
            Assert.Equal("PDF", gstrPrinterNm)
            Assert.EndsWith("PDF", strHeader)
        Finally
            File.Delete(DefFile)
        End Try
    End Sub

End Class
