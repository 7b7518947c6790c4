' Stand-ins for the suite's master classes (system row, その他名, departments, stocktaking,
' and the classes the program only creates and hands the connection to). Each reads the
' stand-in database through the connection handed to it.
Imports Oracle.DataAccess.Client

Friend Module modStubDB
    ''' <summary>Runs strSQL with the values for :p0, :p1, ... and adds the rows to dt.</summary>
    Friend Function FncFill(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal dt As DataTable, ByVal ParamArray objValues() As Object) As Integer
        Dim cmd As New OracleCommand(strSQL, cnn)
        For i As Integer = 0 To objValues.Length - 1
            cmd.AddParameter("p" & i, objValues(i))
        Next
        Return New OracleDataAdapter(cmd).Fill(dt)
    End Function
End Module

''' <summary>What every master class holds.</summary>
Public MustInherit Class clsMasterBase
    Public mcnnMate As OracleConnection
    Public mobjcommDB As clsCommDB.mclsCommDB
End Class

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits clsMasterBase

        Public Structure udtSYSTM
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer       '期首月
            Dim mintSIME As Integer         '締日
        End Structure

        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        Public Function fncシステム_get() As Boolean
            Dim dt As New DataTable
            If FncFill(mcnnMate, "SELECT hajime, sime FROM systm WHERE kaisya = :p0", dt, mudtSYSTM(0).mintKAISYA) = 0 Then Return False
            mudtSYSTM(0).mintHAJIME = CInt(dt.Rows(0)("hajime"))
            mudtSYSTM(0).mintSIME = CInt(dt.Rows(0)("sime"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Inherits clsMasterBase

        Public Structure udtSNAME
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mdecVALUE1 As Decimal
        End Structure

        Public mudtSNAME(0) As udtSNAME

        Public Function fncその他名_get() As Boolean
            Dim dt As New DataTable
            With mudtSNAME(0)
                If FncFill(mcnnMate, "SELECT value1 FROM sname WHERE kaisya = :p0 AND main = :p1 AND sub = :p2", dt, .mintKAISYA, .mintMAIN, CInt(.mlngSUB)) = 0 Then Return False
                .mdecVALUE1 = CDec(dt.Rows(0)("value1"))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits clsMasterBase

        Public mintKaisya As Integer

        ''' <summary>BUMON, BUNRI, DBNRI of every department of the company (in code order when blnSort).</summary>
        Public Function FncBUMON_DataTable_Get(ByRef dt As DataTable, ByVal blnSort As Boolean) As Boolean
            Return FncGet("bumon AS ""BUMON"", bunri AS ""BUNRI"", dbnri AS ""DBNRI""", dt, blnSort)
        End Function

        Public Function Fnc部門区分２_Get(ByRef dt As DataTable) As Boolean
            Return FncGet("bumon AS ""BUMON"", bkubn2 AS ""BKUBN2""", dt, False)
        End Function

        Public Function FncBUMON_DT_Get_ZKUBN(ByRef dt As DataTable) As Boolean
            Return FncGet("bumon AS ""BUMON"", zkubn AS ""ZKUBN""", dt, False)
        End Function

        Private Function FncGet(ByVal strColumns As String, ByVal dt As DataTable, ByVal blnSort As Boolean) As Boolean
            Try
                FncFill(mcnnMate, "SELECT " & strColumns & " FROM bumon WHERE kaisya = :p0" & If(blnSort, " ORDER BY bumon", ""), dt, mintKaisya)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace

Namespace clsTANRI
    Public Class mclsTANRI
        Inherits clsMasterBase

        Public mintKAISYA As Integer

        ''' <summary>Leaves in dt (keyed on TENPO) exactly the stores that take stock on lngDate.</summary>
        Public Function FncTANRI_TENPO_Get(ByVal lngDate As Long, ByVal dt As DataTable) As Boolean
            Try
                dt.Clear()
                FncFill(mcnnMate, "SELECT DISTINCT tenpo AS ""TENPO"" FROM tanri WHERE kaisya = :p0 AND tanadate = :p1", dt, mintKAISYA, CInt(lngDate))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace

Namespace clsTENPO
    Public Class mclsTENPO
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsDBNRI
    Public Class mclsDBNRI
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsBUNRI
    Public Class mclsBUNRI
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits clsMasterBase
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Inherits clsMasterBase
    End Class
End Namespace

Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Public mcnnMate As OracleConnection
    End Class
End Namespace

Namespace cls画面
    Public Class mcls画面
    End Class
End Namespace
