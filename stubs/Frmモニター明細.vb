' Stand-in for Frmモニター明細 (the sales-detail extraction): one parameterised SELECT on the tax-free sales table.
Imports System.Data.OracleClient

Namespace Frmモニター明細

    Public Structure udtPara基本
        Dim blnWhereFlag As Boolean
        Dim lngFrom As Long
        Dim lngTo As Long
    End Structure

    Public Structure udtPara取得
        Dim blnGetFlag As Boolean
    End Structure

    Public Class mFrmモニター明細
        Inherits Form
        Public gcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public gPara基本(50) As udtPara基本
        Public gPara取得M(80) As udtPara取得
        Public gintBaraType As Integer
        Public gintTABLE As Integer
        Public gblnGeT明細 As Boolean
        Public gblnGet合計 As Boolean
        Public gblnFrmDisp As Boolean
        Public gdtbOutTableM As DataTable

        Public mblnTenpoFree, mblnBumonFree, mblnSiireFree, mblnMakerFree, mblnKisetuFree As Boolean
        Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX, mintMAKER_Free_MAX, mintKISETU_Free_MAX As Integer
        Public mudtTENPO_SET() As Integer = New Integer() {}
        Public mudtBUMON_SET() As Integer = New Integer() {}
        Public mudtSIIRE_SET() As Integer = New Integer() {}
        Public mudtMAKER_SET() As Integer = New Integer() {}
        Public mudtKISETU_SET() As Integer = New Integer() {}

        Public Sub subPara_new()
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace
