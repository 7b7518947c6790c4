' Stand-in for the suite's aggregation form (Frm集計明細): takes the parameters the program
' sets, sums the daily figures of the stand-in database per store, major category, group and
' department in one query while a small progress window shows, and leaves the result in
' gudtOutTable_1.
Imports Oracle.DataAccess.Client

Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits Form

        Public Structure 基本項目
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            Public intGroup As Integer
        End Structure

        Public Structure 取得項目
            Public blnGetFlag As Boolean
            Public intTotal41 As Integer
            Public intTotal42 As Integer
        End Structure

        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure

        Public Structure ソート項目
            Public intSort As Integer
        End Structure

        Public Structure ヒント項目
            Public strHinto As String
        End Structure

        Public gcnnMate As OracleConnection
        Public gPara基本(40) As 基本項目
        Public gPara取得(54) As 取得項目
        Public gPara明細(11) As 明細項目
        Public gParaヒント(8) As ヒント項目
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnCancel As Boolean
        Public gudtOutTable_1 As New DataTable

        Public mudtTENPO_SET() As Integer = {}
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer = {}
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer = {}
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer = {}
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer = {}
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        Private ReadOnly mlbl As New Label With {.Text = "集計中...", .AutoSize = True, .Location = New Point(20, 20)}

        Public Sub New()
            Me.Text = "集計"
            Me.ClientSize = New Size(240, 60)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Controls.Add(mlbl)
            subPara_new()
        End Sub

        ''' <summary>Resets every parameter.</summary>
        Public Sub subPara_new()
            ReDim gPara基本(40)
            ReDim gPara取得(54)
            ReDim gPara明細(11)
            ReDim gParaヒント(8)
            mudtTENPO_SET = {} : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
            mudtBUMON_SET = {} : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
            mudtSIIRE_SET = {} : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
            mudtMAKER_SET = {} : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
            mudtKISETU_SET = {} : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False
            gblnCancel = False
        End Sub

        ''' <summary>Runs the aggregation; shows the progress window when gblnFrmDisp.</summary>
        Public Shadows Function ShowDialog() As DialogResult
            If Not gblnFrmDisp Then
                subRun()
                Return DialogResult.OK
            End If
            ' Shown comes only at the first showing, so each run starts from a timer in the dialog's loop.
            Using tmr As New Timer With {.Interval = 50}
                AddHandler tmr.Tick,
                    Sub()
                        tmr.Stop()
                        Refresh()
                        subRun()
                        Close()
                    End Sub
                tmr.Start()
                Return MyBase.ShowDialog()
            End Using
        End Function

        Private Sub subRun()
            gblnCancel = False
            Try
                gudtOutTable_1 = New DataTable
                Dim cmd As New OracleCommand(FncSQL(), gcnnMate)
                subWhere(cmd, 1, "hiduke", False, Nothing)
                subWhere(cmd, 3, "tenpo", mblnTenpoFree, mudtTENPO_SET)
                subWhere(cmd, 4, "dbnri", False, Nothing)
                subWhere(cmd, 5, "bunri", False, Nothing)
                subWhere(cmd, 6, "bumon", mblnBumonFree, mudtBUMON_SET)
                subWhere(cmd, 40, "torikubn", False, Nothing)
                Call New OracleDataAdapter(cmd).Fill(gudtOutTable_1)
            Catch ex As Exception
                gblnCancel = True
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
            End Try
        End Sub

        ''' <summary>Sums over the dates of the where (every date up to lngTo without it); TOT and EZAI take lngTo alone.</summary>
        Private Shared Function FncSQL() As String
            Dim strSum As String = ""
            For Each strCol As String In {"URIALL_URKEI=ur_urkei", "URIALL_KOSU=ur_kosu", "URIALL_UNEBIK=ur_unebik",
                    "SIRALL_UKEI=si_ukei", "SIRALL_DKEI=si_dkei", "SIR_B_UKEI=si_baihen", "IDOALL_UKEI=ido_ukei", "IDOALL_DKEI=ido_dkei",
                    "FUR_O_UKEI=fur_o_ukei", "FUR_I_UKEI=fur_i_ukei", "YOS_B_URKEI=yos_urkei", "YOS_B_SORI=yos_sori", "YOS_B_DKEI=yos_dkei"}
                strSum &= ", SUM(n." & strCol.Split("="c)(1) & ") AS """ & strCol.Split("="c)(0) & """"
            Next
            For Each strCol As String In {"TOT1_UKEI=zai_ukei", "TOT1_DKEI=zai_dkei", "TOT2_URKEI=ur_urkei", "TOT2_UNEBIK=ur_unebik",
                    "EZAI_TA_UKEI=tana_ukei", "EZAI_TA_DKEI=tana_dkei"}
                strSum &= ", SUM(CASE WHEN n.hiduke = :hidukeTo THEN n." & strCol.Split("="c)(1) & " ELSE 0 END) AS """ & strCol.Split("="c)(0) & """"
            Next
            Return "SELECT n.tenpo AS ""GTENPO"", b.dbnri AS ""GDBNRI"", b.bunri AS ""GBUNRI"", n.bumon AS ""GBUMON""" & strSum &
                " FROM nichiji n JOIN bumon b ON b.bumon = n.bumon" &
                " WHERE " & FncWhere("n.hiduke") & " AND " & FncWhere("n.tenpo") & " AND " & FncWhere("b.dbnri") &
                " AND " & FncWhere("b.bunri") & " AND " & FncWhere("n.bumon") & " AND " & FncWhere("n.torikubn") &
                " GROUP BY n.tenpo, b.dbnri, b.bunri, n.bumon ORDER BY n.tenpo, n.bumon"
        End Function

        ''' <summary>The condition on strColumn: its range when the where flag is set, its ticked set when the item is free.</summary>
        Private Shared Function FncWhere(ByVal strColumn As String) As String
            Dim strName As String = strColumn.Substring(2)
            Return "(NOT :" & strName & "Where OR " & strColumn & " BETWEEN :" & strName & "From AND :" & strName & "To)" &
                " AND (NOT :" & strName & "Free OR " & strColumn & " = ANY(:" & strName & "Set))"
        End Function

        Private Sub subWhere(ByVal cmd As OracleCommand, ByVal i As Integer, ByVal strName As String, ByVal blnFree As Boolean, ByVal intSet() As Integer)
            With gPara基本(i)
                ' Without its where flag the date takes every day up to lngTo, the day the stock is read.
                Dim blnDate As Boolean = (i = 1 AndAlso Not .blnWhereFlag)
                cmd.AddParameter(strName & "Where", (.blnWhereFlag OrElse blnDate) AndAlso Not blnFree)
                cmd.AddParameter(strName & "From", If(blnDate, 0, .lngFrom))
                cmd.AddParameter(strName & "To", .lngTo)
                cmd.AddParameter(strName & "Free", blnFree)
                cmd.AddParameter(strName & "Set", If(blnFree, intSet, New Integer() {}))
            End With
        End Sub

    End Class

End Namespace
