Imports SK5106.ModSK5106_Main
Imports System.IO
Imports System.Xml.Serialization

''' <summary>Settings (key 17): the report's printer, held as Xmlプリンター of the screen definition.</summary>
Public Class FrmSK5106_設定
    ''' <summary>The range form's control that had the focus; Mono does not give it back after this dialog.</summary>
    Private mctlBak As Control

    ''' <summary>Lists the installed printers and shows the current one.</summary>
    Private Sub FrmSK5106_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mctlBak = gFrmプリント範囲.ActiveControl
        For Each strName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cmbプリンター.Items.Add(strName)
        Next
        cmbプリンター.Text = gstrPrinterNm
    End Sub

    ''' <summary>Writes the chosen printer into the definition file (Shift_JIS, as mFrmSK5106 reads it) and gstrPrinterNm.</summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strFile As String = Path.Combine(gstrAPL_PATH, "INI", "SK5106_ｱｲﾃﾑ別店舗ﾗﾝｷﾝｸﾞ.xml")
        Dim serializer As New XmlSerializer(GetType(mFrmSK5106.XmlData))
        Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim xml As mFrmSK5106.XmlData

        Using srRead As New StreamReader(strFile, Shift_JIS)
            xml = CType(serializer.Deserialize(srRead), mFrmSK5106.XmlData)
        End Using
        xml.Xmlプリンター = cmbプリンター.Text.Trim
        Using srWrite As New StreamWriter(strFile, False, Shift_JIS)
            serializer.Serialize(srWrite, xml)
        End Using

        gstrPrinterNm = xml.Xmlプリンター
        gFrmプリント範囲.CntHP.mcntHP_NAME(11) = gstrPrinterNm : gFrmプリント範囲.CntHP.mcntHP_Disp()
    End Sub

    Private Sub FrmSK5106_設定_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If mctlBak IsNot Nothing Then gFrmプリント範囲.BeginInvoke(Sub() mctlBak.Focus())
    End Sub
End Class
