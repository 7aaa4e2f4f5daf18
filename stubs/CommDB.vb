' Stand-in for the suite's common DB library (the shared classes behind gobjCommDB, gobjTenpo,
' gobjTanto, gobjSystm, gobjSName, gFrmMs_Get and gobj日付管理). The original library is not
' available; this one does the same work against PostgreSQL through Npgsql.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports Npgsql

Namespace CommDB

    ''' <summary>The settings (INI) file: one string field per setting, as an XML document.</summary>
    Public Class XmlIni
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
        Public Xml下代表示 As String
        Public XmlTotalPage As String
    End Class

    Public Class clsCommDB
        ''' <summary>Name of the settings file in the INI folder under mstrPATH.</summary>
        Public Const INI_FILE As String = "初期設定.xml"
        Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Private ReadOnly serializer As New XmlSerializer(GetType(XmlIni))

        Public mstrPATH As String
        Public Xml初期設定 As New XmlIni
        Public mcnnMate As New NpgsqlConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer

        Private mintSEQ As Integer

        Private ReadOnly Property IniFile As String
            Get
                Return Path.Combine(mstrPATH, "INI", INI_FILE)
            End Get
        End Property

        ''' <summary>Reads the settings file; False when it is missing or cannot be read.</summary>
        Public Function pfc共通開始(ByVal objFrm As Object) As Boolean
            Try
                Using sr As New StreamReader(IniFile)
                    Xml初期設定 = CType(serializer.Deserialize(sr), XmlIni)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the settings back into the settings file.</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(IniFile, False, New UTF8Encoding(False))
                serializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Opens mcnnMate with the settings' connection string; False on failure.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Sets mintSYSDATE (yyyyMMdd) and mintSYSDATE_Time (HHmmss) from the database clock.</summary>
        Public Sub pfcGetSysdate()
            Using cmd As New NpgsqlCommand("SELECT to_char(localtimestamp, 'YYYYMMDD'), to_char(localtimestamp, 'HH24MISS')", mcnnMate)
                Using rd = cmd.ExecuteReader()
                    rd.Read()
                    mintSYSDATE = CInt(rd.GetString(0))
                    mintSYSDATE_Time = CInt(rd.GetString(1))
                End Using
            End Using
        End Sub

        ''' <summary>Puts the text of the first message numbered intFrom to intTo in mstrMsg_1; False when there is none.</summary>
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Using cmd As New NpgsqlCommand("SELECT msg_text FROM msg WHERE msg_no BETWEEN @f AND @t ORDER BY msg_no LIMIT 1", mcnnMate)
                cmd.Parameters.AddWithValue("f", intFrom)
                cmd.Parameters.AddWithValue("t", intTo)
                Dim obj = cmd.ExecuteScalar()
                If obj Is Nothing Then Return False
                mstrMsg_1 = CStr(obj)
                Return True
            End Using
        End Function

        ''' <summary>The next print sequence number, 1 to 999, starting again at 1 after 999.</summary>
        Public ReadOnly Property mintPrintSEQ_999 As Integer
            Get
                mintSEQ = mintSEQ Mod 999 + 1
                Return mintSEQ
            End Get
        End Property

        ''' <summary>
        ''' Asks for the file to write: status 0 chosen, 1 cancelled, 2 the name does not end in
        ''' mstrCSV_Write_Filter_Chk.
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                If Directory.Exists(mstrCSV_Write_Path) Then dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
                mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                If dlg.FileName.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                    mintCSV_Write_Status = 0
                Else
                    mintCSV_Write_Status = 2
                End If
            End Using
        End Sub

        ''' <summary>Writes one line (Shift_JIS) to the chosen file; a new file when blnAppend is False.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    sw.Write(strData)
                    If Not strData.EndsWith(vbNewLine) Then sw.WriteLine()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    ''' <summary>Base of the master helpers: the connection they query through.</summary>
    Public Class clsMs_Get
        Public mcnnMate As NpgsqlConnection

        ''' <summary>The name column of the master row with the given code, "" when there is none.</summary>
        Protected Function fnc名称取得(ByVal strSQL As String, ByVal intCode As Integer) As String
            Using cmd As New NpgsqlCommand(strSQL, mcnnMate)
                cmd.Parameters.AddWithValue("cd", intCode)
                Dim obj = cmd.ExecuteScalar()
                If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
                Return CStr(obj)
            End Using
        End Function
    End Class

    ''' <summary>Store master.</summary>
    Public Class clsTenpo
        Inherits clsMs_Get
        Public mobjcommDB As clsCommDB

        Public Function fnc店舗名称取得(ByVal intCode As Integer) As String
            Return fnc名称取得("SELECT tenpo_name FROM tenpo WHERE tenpo_cd = @cd", intCode)
        End Function
    End Class

    ''' <summary>Item (部門) names.</summary>
    Public Class clsSName
        Inherits clsMs_Get
        Public mobjcommDB As clsCommDB

        Public Function fnc部門名称取得(ByVal intCode As Integer) As String
            Return fnc名称取得("SELECT bumon_name FROM bumon WHERE bumon_cd = @cd", intCode)
        End Function
    End Class

    ''' <summary>Staff master.</summary>
    Public Class clsTanto
        Inherits clsMs_Get
        Public mobjcommDB As clsCommDB
    End Class

    ''' <summary>The company's system row.</summary>
    Public Class clsSystm
        Public Structure udtSYSTM
            Public mintKAISYA As Integer
            ''' <summary>First month of the business year.</summary>
            Public mintHAJIME As Integer
            ''' <summary>Closing day.</summary>
            Public mintSIME As Integer
        End Structure

        Public mcnnMate As NpgsqlConnection
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>Reads the row of company mudtSYSTM(0).mintKAISYA; False when there is none.</summary>
        Public Function fncシステム_get() As Boolean
            Using cmd As New NpgsqlCommand("SELECT hajime, sime FROM systm WHERE kaisya = @k", mcnnMate)
                cmd.Parameters.AddWithValue("k", mudtSYSTM(0).mintKAISYA)
                Using rd = cmd.ExecuteReader()
                    If Not rd.Read() Then Return False
                    mudtSYSTM(0).mintHAJIME = rd.GetInt32(0)
                    mudtSYSTM(0).mintSIME = rd.GetInt32(1)
                    Return True
                End Using
            End Using
        End Function
    End Class

    ''' <summary>
    ''' The date manager: the week, closing month, half year and business year that hold a date.
    ''' Dates are yyyyMMdd integers.
    ''' </summary>
    Public Class cls日付管理
        ''' <summary>First day of the week, 1 Sunday to 7 Saturday.</summary>
        Public mint週開始 As Integer
        ''' <summary>First month of the business year.</summary>
        Public mint期首 As Integer
        ''' <summary>Closing day; 0 or 31 and above mean the calendar month end.</summary>
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer

        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer
        Public mintStart２半日付 As Integer
        Public mintEnd２半日付 As Integer
        Public mintStart年日付 As Integer
        Public mintEnd年日付 As Integer

        Private Shared Function ToDate(ByVal intDate As Integer) As Date
            Return New Date(intDate \ 10000, intDate \ 100 Mod 100, intDate Mod 100)
        End Function

        Private Shared Function ToInt(ByVal d As Date) As Integer
            Return d.Year * 10000 + d.Month * 100 + d.Day
        End Function

        ''' <summary>The week holding mintStartDate to the week holding mintEndDate.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim fdw As FirstDayOfWeek = If(mint週開始 >= 1 And mint週開始 <= 7, CType(mint週開始, FirstDayOfWeek), FirstDayOfWeek.Sunday)
            Dim dS As Date = ToDate(mintStartDate)
            Dim dE As Date = ToDate(mintEndDate)
            mintStart週日付 = ToInt(dS.AddDays(1 - Weekday(dS, fdw)))
            mintEnd週日付 = ToInt(dE.AddDays(7 - Weekday(dE, fdw)))
            Return True
        End Function

        ''' <summary>Closing month, half year and business year holding mintStartDate to those holding mintEndDate.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim intS As Integer = 月番号(ToDate(mintStartDate))
            Dim intE As Integer = 月番号(ToDate(mintEndDate))
            mintStart月日付 = ToInt(月初(intS))
            mintEnd月日付 = ToInt(月末(intE))
            mintStart２半日付 = ToInt(月初(期首月(intS, 6)))
            mintEnd２半日付 = ToInt(月末(期首月(intE, 6) + 5))
            mintStart年日付 = ToInt(月初(期首月(intS, 12)))
            mintEnd年日付 = ToInt(月末(期首月(intE, 12) + 11))
            Return True
        End Function

        Private ReadOnly Property 月末締め As Boolean
            Get
                Return mint締日 <= 0 Or mint締日 >= 31
            End Get
        End Property

        ''' <summary>The closing month holding d, counted as year * 12 + month - 1.</summary>
        Private Function 月番号(ByVal d As Date) As Integer
            Dim intNo As Integer = d.Year * 12 + d.Month - 1
            If Not 月末締め AndAlso d.Day > Math.Min(mint締日, Date.DaysInMonth(d.Year, d.Month)) Then intNo += 1
            Return intNo
        End Function

        ''' <summary>The first closing month of the half (intLen 6) or year (intLen 12) holding closing month intNo.</summary>
        Private Function 期首月(ByVal intNo As Integer, ByVal intLen As Integer) As Integer
            Dim int期首 As Integer = If(mint期首 >= 1 And mint期首 <= 12, mint期首, 1)
            Dim intFrom As Integer = intNo - (((intNo - (int期首 - 1)) Mod 12) + 12) Mod 12
            Return intFrom + ((intNo - intFrom) \ intLen) * intLen
        End Function

        Private Function 月末(ByVal intNo As Integer) As Date
            Dim intY As Integer = intNo \ 12, intM As Integer = intNo Mod 12 + 1
            Dim intD As Integer = Date.DaysInMonth(intY, intM)
            If Not 月末締め Then intD = Math.Min(mint締日, intD)
            Return New Date(intY, intM, intD)
        End Function

        Private Function 月初(ByVal intNo As Integer) As Date
            If 月末締め Then Return New Date(intNo \ 12, intNo Mod 12 + 1, 1)
            Return 月末(intNo - 1).AddDays(1)
        End Function
    End Class

End Namespace
