Imports System.IO

''' <summary>
''' Checks start-up: reading the settings, the system row and the definition file, and what happens
''' when the definition is broken.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartReadsSettingsSystemRowAndDefinitionAndWritesStaffBackOnF1()
        ' The definition is deleted so Run must create it. F1 is expected to write the changed
        ' staff number back padded to five digits, so 4242 becomes 04242.
        PrepareIni()
        If File.Exists(DefFile) Then File.Delete(DefFile)
        Dim strHeader As String = Nothing
        Run(Sub()
                strHeader = gFrmプリント範囲.CntHP.lblTitle.Text & "|" & gFrmプリント範囲.CntHP.lblInfo.Text
                gFrmプリント範囲.glngIni担当者 = 4242
            End Sub)
        Assert.Equal(1, gintIni会社)
        Assert.Equal(99999, gintIni処理店舗)
        Assert.Equal(3, gint期首)
        Assert.Equal(31, gint締日)
        Assert.Equal(5, gintFRkubn_Baihen)
        Assert.True(File.Exists(DefFile))
        Assert.Equal("部門別商品管理報告書", gHeaderTitle)
        Assert.StartsWith("部門別商品管理報告書|H2402NS", strHeader)
        Assert.Contains("<Xml担当者>04242</Xml担当者>", File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Public Sub BrokenDefinitionShowsMessage90AndCloses()
        PrepareIni()
        ' A bad store value should bring up a message box and close the program before any step
        ' runs. Modals closes that box.
        File.WriteAllText(DefFile, "<XmlData><Xml店舗>broken</Xml店舗></XmlData>")
        Try
            Dim lstSeen As List(Of String) = Modals(Sub() Run(Sub() Assert.True(False, "the dialog opened")))
            Assert.Contains("MessageBoxForm", lstSeen)
        Finally
            File.Delete(DefFile)
        End Try
    End Sub

End Class
