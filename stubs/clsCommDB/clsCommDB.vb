' Stand-in for the company's shared library clsCommDB: common settings, database open, system date,
' messages, error log, the CSV/PDF save dialog, the Shift_JIS CSV writer and sequence numbers.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports System.Data.OracleClient

Namespace clsCommDB

    Public Class clsCommDB

        Public Const mstrIni_File As String = "\INI\共通設定.xml"

        Public mstrPATH As String
        Public Xml初期設定 As New Xml初期設定Data
        Public mcnnMate As New OracleConnection

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer

        Public mstrMsg_1 As String = ""
        Public mstrMsg_2 As String = ""

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer

        Public mintIdotzSEQ_999 As Integer
        Public mintPrintSEQ_999 As Integer

        Private ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Private ReadOnly serializer As New XmlSerializer(GetType(Xml初期設定Data))

        ''' <summary>
        ''' Reads the common settings; False when the file is missing or unreadable.
        ''' </summary>
        Public Function pfc共通開始(ByVal strPara As String) As Boolean
            Try
                Using fr1 As New StreamReader(mstrPATH & mstrIni_File, Shift_JIS)
                    Xml初期設定 = CType(serializer.Deserialize(fr1), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes the common settings back.
        ''' </summary>
        Public Sub psb共通終了()
            Using fw As New StreamWriter(mstrPATH & mstrIni_File, False, Shift_JIS)
                serializer.Serialize(fw, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            If Not DataFile.Open(Path.Combine(mstrPATH, Xml初期設定.Xmlオラクル)) Then Return False
            DataFile.mintKAISYA = Val(Xml初期設定.Xml会社)
            DataFile.mintTENPO = Val(Xml初期設定.Xml店舗)
            DataFile.mintTNMTNO = Val(Xml初期設定.Xml端末)
            Return True
        End Function

        Public Sub pfcGetSysdate()
            Dim dtNow As Date = Now
            mintSYSDATE = CInt(Format(dtNow, "yyyyMMdd"))
            mintSYSDATE_Time = CInt(Format(dtNow, "HHmmss"))
        End Sub

        ''' <summary>
        ''' Loads messages intNo1 and intNo2 into mstrMsg_1 and mstrMsg_2; False when the first is missing.
        ''' </summary>
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            mstrMsg_1 = fncMsg(intNo1)
            mstrMsg_2 = fncMsg(intNo2)
            Return mstrMsg_1 <> ""
        End Function

        Private Function fncMsg(ByVal intNo As Integer) As String
            Dim drw() As DataRow = DataFile.Rows("MSG", "NO = {0}", intNo)
            If drw.Length = 0 Then Return ""
            Return CStr(drw(0)("MSG"))
        End Function

        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strMsg As String, ByVal strMsg2 As String)
            Dim strDir As String = Xml初期設定.XmlLOG_PATH
            If String.IsNullOrEmpty(strDir) Then strDir = Path.Combine(mstrPATH, "LOG")
            Directory.CreateDirectory(strDir)
            File.AppendAllText(Path.Combine(strDir, strPGMID & "_ERR.log"), Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & strMsg & " " & strMsg2 & vbCrLf, Shift_JIS)
        End Sub

        ''' <summary>
        ''' Asks for the output file: status 0 chosen, 1 cancelled, 2 the file check failed.
        ''' </summary>
        Public Function pfcCSV_Write_Main() As Boolean
            mstrCSV_Write_File_Name = ""
            Using frm As New FrmFileSave
                frm.Text = mstrCSV_Write_Title
                frm.lblFilter.Text = mstrCSV_Write_Filter
                frm.txtFile.Text = Path.Combine(If(mstrCSV_Write_Path, ""), If(mstrCSV_Write_Name, ""))
                If frm.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return False
                End If
                mstrCSV_Write_File_Name = frm.txtFile.Text.Trim
            End Using
            Dim strDir As String = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            If Not String.Equals(Path.GetExtension(mstrCSV_Write_File_Name), mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) _
                OrElse Not Directory.Exists(strDir) Then
                mintCSV_Write_Status = 2
                Return False
            End If
            mstrCSV_Write_Path = strDir
            mintCSV_Write_Status = 0
            Return True
        End Function

        ''' <summary>
        ''' Writes one line in Shift_JIS: a new file when blnAppend is False, appended otherwise.
        ''' </summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Try
                Using fw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    fw.WriteLine(strLine)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGMID, ex.Message, mstrCSV_Write_File_Name)
                Return False
            End Try
        End Function

        Public Function pfcGetIdotzSEQ_999() As Boolean
            mintIdotzSEQ_999 = fncSEQ("IDOTZ")
            Return True
        End Function

        Public Function pfcGetPrintSEQ_999() As Boolean
            mintPrintSEQ_999 = fncSEQ("PRINT")
            Return True
        End Function

        ''' <summary>
        ''' Next number of a sequence, from 1 to 999 and round again.
        ''' </summary>
        Private Function fncSEQ(ByVal strName As String) As Integer
            Dim drw As DataRow = DataFile.Rows("SEQ", "NAME = {0}", strName)(0)
            drw("VALUE") = CInt(drw("VALUE")) Mod 999 + 1
            DataFile.Save()
            Return CInt(drw("VALUE"))
        End Function

    End Class

    ''' <summary>
    ''' The common settings file's fields, kept as text.
    ''' </summary>
    Public Class Xml初期設定Data
        Public Xml会社 As String = "0"
        Public Xml店舗 As String = "0"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "0"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "0"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "0"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = "0"
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "False"
        Public XmlSuperPassWord As String = ""
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "0"
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As String = "0"
        Public Xml下代表示 As String = "0"
        Public XmlTotalPage As String = "0"
    End Class

    ''' <summary>
    ''' The library's save dialog: the output file's full path, OK or cancel.
    ''' </summary>
    Public Class FrmFileSave
        Inherits Form

        Public txtFile As New TextBox With {.Location = New Point(10, 10), .Width = 460}
        Public lblFilter As New Label With {.Location = New Point(10, 40), .Width = 300}
        Public cmdOK As New Button With {.Text = "OK", .Location = New Point(310, 70), .DialogResult = DialogResult.OK}
        Public cmdCancel As New Button With {.Text = "中止", .Location = New Point(395, 70), .DialogResult = DialogResult.Cancel}

        Public Sub New()
            ClientSize = New Size(480, 100)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            Controls.AddRange(New Control() {txtFile, lblFilter, cmdOK, cmdCancel})
            AcceptButton = cmdOK
            CancelButton = cmdCancel
        End Sub

    End Class

End Namespace
