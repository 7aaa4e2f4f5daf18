' Stand-in for the suite's sales aggregation library (Frm集計明細): sums the sales rows in the
' database by the keys and filters the caller sets, into gudtOutTable_1.
Imports Npgsql

Namespace Frm集計明細

    Public Structure udtPara基本
        Public blnWhereFlag As Boolean
        Public lngFrom As Long
        Public lngTo As Long
        Public intGroup As Integer
    End Structure
    Public Structure udtPara取得
        Public blnGetFlag As Boolean
    End Structure
    Public Structure udtParaヒント
        Public strHinto As String
    End Structure

    Public Class mFrm集計明細
        Inherits Form

        Public gcnnMate As NpgsqlConnection
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gintTanaDate As Integer
        Public gblnFrmDisp As Boolean
        Public gblnCancel As Boolean
        Public gParaヒント(10) As udtParaヒント
        Public gPara基本(40) As udtPara基本
        Public gPara取得(60) As udtPara取得
        Public gPara明細(10) As udtPara取得
        Public gstrHINBANFrom As String
        Public gstrHINBANTo As String

        Public mudtTENPO_SET(-1) As Integer
        Public mudtBUMON_SET(-1) As Integer
        Public mudtSIIRE_SET(-1) As Integer
        Public mudtMAKER_SET(-1) As Integer
        Public mudtKISETU_SET(-1) As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mintMAKER_Free_MAX As Integer
        Public mintKISETU_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mblnBumonFree As Boolean
        Public mblnSiireFree As Boolean
        Public mblnMakerFree As Boolean
        Public mblnKisetuFree As Boolean

        Public gudtOutTable_1 As New DataTable

        Public Sub subPara_new()
        End Sub
    End Class

End Namespace
