' Stand-in for the suite's common classes cls共通: the date manager (accounting-month ranges),
' half-away-from-zero rounding and the password form.
Namespace cls共通

    Public Class mCls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        ''' <summary>Accounting months (yyyymm) that hold mintStartDate and mintEndDate.</summary>
        Public mintStart年月 As Integer
        Public mintEnd年月 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        ''' <summary>Finds the accounting months of the start and end dates; a month closes on 締日.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            mintStart年月 = Fnc年月(ToDate(mintStartDate))
            mintEnd年月 = Fnc年月(ToDate(mintEndDate))
            Return True
        End Function

        ''' <summary>First day of the start month and last day of the end month.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim datStart As Date = New Date(mintStart年月 \ 100, mintStart年月 Mod 100, 1)
            mintStart月日付 = ToInt(Fnc締め(datStart.AddMonths(-1)).AddDays(1))
            mintEnd月日付 = ToInt(Fnc締め(New Date(mintEnd年月 \ 100, mintEnd年月 Mod 100, 1)))
            Return True
        End Function

        ''' <summary>The closing day of the month of datMonth (the month's last day when 締日 is past it).</summary>
        Private Function Fnc締め(ByVal datMonth As Date) As Date
            Dim intLast As Integer = Date.DaysInMonth(datMonth.Year, datMonth.Month)
            Dim intSime As Integer = If(mint締日 <= 0, intLast, Math.Min(mint締日, intLast))
            Return New Date(datMonth.Year, datMonth.Month, intSime)
        End Function

        Private Function Fnc年月(ByVal dat As Date) As Integer
            If dat > Fnc締め(dat) Then dat = New Date(dat.Year, dat.Month, 1).AddMonths(1)
            Return dat.Year * 100 + dat.Month
        End Function

        Private Shared Function ToDate(ByVal intDate As Integer) As Date
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function

        Private Shared Function ToInt(ByVal dat As Date) As Integer
            Return dat.Year * 10000 + dat.Month * 100 + dat.Day
        End Function
    End Class

    Public Class mcls4Out5in
        Public mdecInData As Decimal
        Public mintInType As Integer
        Public mintInKETA As Integer
        Public mdecOutData As Decimal

        ''' <summary>Type 1: rounds mdecInData half away from zero at mintInKETA decimals.</summary>
        Public Sub sub4Out5In()
            mdecOutData = Math.Round(mdecInData, mintInKETA, MidpointRounding.AwayFromZero)
        End Sub
    End Class

    ''' <summary>The suite's password form; the program only creates it.</summary>
    Public Class mFrmPassWord
        Inherits Form
    End Class

End Namespace
