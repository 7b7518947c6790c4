Option Strict Off
Option Explicit On
Imports GrapeCity.ActiveReports.Export.Pdf

''' <summary>
''' Runs the report on gdtbPrint and, as gintPrintType says, 1 shows it until the user closes
''' this form, 2 prints it on the report's printer and closes, 3 writes it as PDF to the file
''' chosen by fncPDFFile_Out (gobjCommDB.mstrCSV_Write_File_Name) and closes.
''' </summary>
Partial Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Private mrpt As rptH2402NS

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = gHeaderTitle
        mrpt = New rptH2402NS
        mrpt.DataSource = gdtbPrint
        mrpt.Run()
        If gintPrintType = 1 Then
            viewer.LoadDocument(mrpt.Document)
        Else
            lblMsg.Visible = True
            viewer.Visible = False
        End If
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If gintPrintType = 1 Then Exit Sub
        Me.Refresh()
        Try
            Select Case gintPrintType
                Case 2      '即印字
                    Dim strPrinter As String = gstrPrinterNm
                    If Len(Trim(strPrinter)) = 0 Then strPrinter = gstrIniプリンター
                    mrpt.Document.Print(Trim(strPrinter))
                Case 3      'ＰＤＦ
                    Dim objPdf As New PdfExport
                    objPdf.Export(mrpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
            End Select
        Catch ex As Exception
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1 & vbCrLf & ex.Message)
                End If
            End With
        End Try
        ' Mono ignores Close here on a form shown with ShowDialog; the result ends the modal loop.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
