' Stand-in for the suite's common component clsCommDB: the settings file, the database
' connection, the system date, the message texts and the choice and writing of output files.
Imports System.IO
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    ''' <summary>The suite's settings file (INI\初期設定.xml), one text member a setting.</summary>
    Public Class XmlIniData
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
        Public XmlTotalPage As String
    End Class

    Public Class mclsCommDB

        Public Const INI_FILE As String = "初期設定.xml"

        Public mstrPATH As String
        Public mstrSYSTEM_DIR As String
        Public gintSYS_TYPE As Integer
        Public Xml初期設定 As New XmlIniData
        Public mcnnMate As OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        ''' <summary>0 chosen, 1 cancelled, 2 wrong extension, 9 not writable.</summary>
        Public mintCSV_Write_Status As Integer

        Private ReadOnly mserializer As New XmlSerializer(GetType(XmlIniData))

        Private ReadOnly Property pstrIniFile As String
            Get
                Return Path.Combine(mstrPATH, "INI", INI_FILE)
            End Get
        End Property

        ''' <summary>Reads the settings file; False when it is missing or unreadable.</summary>
        Public Function pfc共通開始(ByVal objOwner As Object) As Boolean
            Try
                Using sr As New StreamReader(pstrIniFile)
                    Xml初期設定 = CType(mserializer.Deserialize(sr), XmlIniData)
                End Using
            Catch ex As Exception
                Return False
            End Try
            gintSYS_TYPE = 0
            mstrSYSTEM_DIR = mstrPATH
            Return True
        End Function

        ''' <summary>Writes the settings back to the settings file.</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(pstrIniFile, False)
                mserializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New OracleConnection
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>The database's date (yyyymmdd) and time (hhmmss).</summary>
        Public Sub pfcGetSysdate()
            Dim cmd As New OracleCommand("SELECT to_char(now(), 'YYYYMMDDHH24MISS')", mcnnMate)
            Dim strNow As String = CStr(cmd.ExecuteScalar())
            mintSYSDATE = CInt(strNow.Substring(0, 8))
            mintSYSDATE_Time = CInt(strNow.Substring(8))
        End Sub

        ''' <summary>Puts the text of message intMsgNo into mstrMsg_1; False when there is none.</summary>
        Public Function FncGET_MSG(ByVal intMsgNo As Integer, ByVal intMsgNo2 As Integer) As Boolean
            Try
                Dim cmd As New OracleCommand("SELECT msg FROM msg WHERE msgno = :no", mcnnMate)
                cmd.AddParameter("no", intMsgNo)
                Dim objMsg As Object = cmd.ExecuteScalar()
                If objMsg Is Nothing OrElse IsDBNull(objMsg) Then Return False
                mstrMsg_1 = CStr(objMsg)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Asks for the output file and sets mstrCSV_Write_File_Name, the folder and the status.</summary>
        Public Overridable Sub pfcCSV_Write_Main()
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                dlg.AddExtension = False
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            If Not mstrCSV_Write_File_Name.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                mintCSV_Write_Status = 2
                Return
            End If
            Try
                Using fs As New FileStream(mstrCSV_Write_File_Name, FileMode.Append, FileAccess.Write)
                End Using
                mintCSV_Write_Status = 0
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>Writes one line to the chosen file in Shift_JIS; a new file when blnAppend is False.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, System.Text.Encoding.GetEncoding("Shift_JIS"))
                    sw.Write(strLine & vbCrLf)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
