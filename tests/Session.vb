Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as its Sub Main does, one session a test: fresh globals, the form's own Load
''' and Shown, the test's steps inside the print-range dialog, then F1. Modal windows that a step
''' opens (messages, the report, the settings form) are handed to the test and closed.
''' </summary>
Public Module Session

    Public ReadOnly IniDir As String = Path.Combine(Application.StartupPath, "INI")
    Public ReadOnly IniFile As String = Path.Combine(IniDir, "初期設定.xml")
    Public ReadOnly DefFile As String = Path.Combine(IniDir, "H2402NS_部門別商品管理報告書.xml")

    ''' <summary>The program's path is the test host's: the sample settings go there.</summary>
    Public Sub PrepareIni()
        Directory.CreateDirectory(IniDir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml"), IniFile, True)
    End Sub

    Public Function Run(ByVal body As Action, Optional ByVal objCommDB As clsCommDB.mclsCommDB = Nothing) As mFrmH2402NS
        If Not File.Exists(IniFile) Then PrepareIni()
        gobjCommDB = If(objCommDB, New clsCommDB.mclsCommDB)
        gobjTenpo = New clsTENPO.mclsTENPO : gobjDbnri = New clsDBNRI.mclsDBNRI : gobjBunri = New clsBUNRI.mclsBUNRI
        gobjBumon = New clsBUMON.mclsBUMON : gobjTanto = New clsTANTO.mclsTANTO : gobjSystm = New clsSYSTM.mclsSYSTM
        gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gobj日付管理 = New cls共通.mCls日付管理
        gdtbBumonS = New DataTable : gdtbMainB = New DataTable : gdtbTotal = New DataTable : gdtbTenpoS = New DataTable
        gudt項目Data = New Frmプリント範囲.mFrmプリント範囲.項目(25) {}
        gudtチェックボックス項目Data = New Frmプリント範囲.mFrmプリント範囲.チェックボックス項目(2) {}
        gudtラジオボックス項目Data = New Frmプリント範囲.mFrmプリント範囲.チェックボックス項目(3) {}
        gstrPrinterNm = ""

        Dim frm As New mFrmH2402NS
        Dim blnDone As Boolean
        Dim exBody As Exception = Nothing
        AddHandler frm.FormClosed, Sub() blnDone = True
        Dim dlg As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲
        AddHandler dlg.Shown,
            Sub()
                Dim tmr As New Timer With {.Interval = 50}
                AddHandler tmr.Tick,
                    Sub()
                        tmr.Stop()
                        Try
                            body()
                        Catch ex As Exception
                            exBody = ex
                        End Try
                        If dlg.Visible Then Key(1)
                    End Sub
                tmr.Start()
            End Sub
        frm.Show()
        Dim datLimit As Date = Now.AddMinutes(3)
        Do Until blnDone OrElse frm.IsDisposed OrElse Now > datLimit
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        If exBody IsNot Nothing Then Throw New Exception("step failed: " & exBody.Message, exBody)
        Assert.True(blnDone OrElse frm.IsDisposed, "the session did not end")
        Return frm
    End Function

    ''' <summary>Presses function key n (Shift+Fn is n + 12) on the dialog's key panel.</summary>
    Public Sub Key(ByVal n As Integer)
        gFrmプリント範囲.CntFP.btnKey(n).PerformClick()
    End Sub

    ''' <summary>Runs a step and hands each modal window it opens (but the aggregation's) to onModal, then closes it; returns their types.</summary>
    Public Function Modals(ByVal stepBody As Action, Optional ByVal onModal As Action(Of Form) = Nothing) As List(Of String)
        Dim lstSeen As New List(Of String)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.Modal AndAlso f.Visible AndAlso f IsNot gFrmプリント範囲 AndAlso Not TypeOf f Is Frm集計明細.mFrm集計明細 Then
                        lstSeen.Add(f.GetType().Name)
                        If onModal IsNot Nothing Then onModal(f)
                        If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                    End If
                Next
            End Sub
        tmr.Start()
        Try
            stepBody()
        Finally
            tmr.Stop()
        End Try
        Return lstSeen
    End Function

    ''' <summary>Calls one of the form's own private procedures.</summary>
    Public Function CallForm(ByVal frm As mFrmH2402NS, ByVal strName As String, ByVal ParamArray args() As Object) As Object
        Return GetType(mFrmH2402NS).GetMethod(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(frm, args)
    End Function

    Public Function Msg(ByVal intNo As Integer) As String
        Assert.True(gobjCommDB.FncGET_MSG(intNo, intNo))
        Return gobjCommDB.mstrMsg_1
    End Function

    ''' <summary>The print table's row for a store and code.</summary>
    Public Function PrintRow(ByVal intTenpo As Integer, ByVal intCd As Integer) As DataRow
        Return gdtbPrint.Select("TENPO = " & intTenpo & " AND CD = " & intCd).FirstOrDefault()
    End Function

    ''' <summary>Days of the current month and of the same month a year before (the sample data's default range).</summary>
    Public ReadOnly Property DaysNow As Integer
        Get
            Return Date.DaysInMonth(Today.Year, Today.Month)
        End Get
    End Property

    Public ReadOnly Property DaysLastYear As Integer
        Get
            Return Date.DaysInMonth(Today.Year - 1, Today.Month)
        End Get
    End Property

End Module
