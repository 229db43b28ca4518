' Stand-ins for the maker's master classes (clsTENPO, clsBUMON, clsSYSTM, clsTANTO, clsEIGYO,
' clsCLASS, clsSYOHN, clsSIIRE, clsTAXMF, clsSNAME, clsURTZ): single-record reads from the
' PostgreSQL tables into element 0 of each record array.
Imports System.Data.Common

Namespace clsCommDB

    ' マスタ共通：接続と１件読込み
    Public MustInherit Class mclsマスタ
        Public mcnnMate As DbConnection
        Public mobjcommDB As mclsCommDB

        Protected Function fncTable(ByVal strSQL As String, ParamArray objPara() As Object) As DataTable
            Dim dt As New DataTable
            Using cmd As DbCommand = mclsCommDB.fncCommand(mcnnMate, strSQL, objPara), rd As DbDataReader = cmd.ExecuteReader()
                dt.Load(rd)
            End Using
            Return dt
        End Function

        ' 見つからないとき、読込みに失敗したとき (ログ出力) は Nothing
        Protected Function fnc1行(ByVal strSQL As String, ParamArray objPara() As Object) As DataRow
            Try
                Dim dt As DataTable = fncTable(strSQL, objPara)
                If dt.Rows.Count > 0 Then Return dt.Rows(0)
            Catch ex As Exception
                mobjcommDB?.psbログ出力ERR(Me.GetType().Name, strSQL, ex)
            End Try
            Return Nothing
        End Function
    End Class

End Namespace

Namespace clsTENPO
    Public Structure udtTENPO
        Dim mintKAISYA As Integer
        Dim mintCD As Integer
        Dim mstrNM As String
    End Structure

    Public Class mclsTENPO
        Inherits clsCommDB.mclsマスタ
        Public mudtTENPO(0) As udtTENPO

        Public Sub sub店舗_Clear_All()
            mudtTENPO(0) = New udtTENPO
        End Sub

        Public Function fnc店舗_get() As Boolean
            Dim r As DataRow = fnc1行("SELECT NM FROM TENPO WHERE KAISYA = @p0 AND CD = @p1", mudtTENPO(0).mintKAISYA, mudtTENPO(0).mintCD)
            If r Is Nothing Then Return False
            mudtTENPO(0).mstrNM = CStr(r("NM"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsBUMON
    Public Structure udtBUMON
        Dim mintKAISYA As Integer
        Dim mintCD As Integer
        Dim mintTAXNO As Integer
    End Structure

    Public Class mclsBUMON
        Inherits clsCommDB.mclsマスタ
        Public mudtBUMON(0) As udtBUMON

        Public Sub sub部門_Clear_All()
            mudtBUMON(0) = New udtBUMON
        End Sub

        Public Function fnc部門_get() As Boolean
            Dim r As DataRow = fnc1行("SELECT TAXNO FROM BUMON WHERE KAISYA = @p0 AND CD = @p1", mudtBUMON(0).mintKAISYA, mudtBUMON(0).mintCD)
            If r Is Nothing Then Return False
            mudtBUMON(0).mintTAXNO = CInt(r("TAXNO"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsSYSTM
    Public Structure udtSYSTM
        Dim mintKAISYA As Integer
        Dim mstrNM As String
        Dim mintHAJIME As Integer
        Dim mintSIME As Integer
        Dim mdecPRICE1 As Decimal
    End Structure

    Public Class mclsSYSTM
        Inherits clsCommDB.mclsマスタ
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New udtSYSTM
        End Sub

        Public Function fncシステム_get() As Boolean
            Dim r As DataRow = fnc1行("SELECT NM, HAJIME, SIME, PRICE1 FROM SYSTM WHERE KAISYA = @p0", mudtSYSTM(0).mintKAISYA)
            If r Is Nothing Then Return False
            With mudtSYSTM(0)
                .mstrNM = CStr(r("NM"))
                .mintHAJIME = CInt(r("HAJIME"))
                .mintSIME = CInt(r("SIME"))
                .mdecPRICE1 = CDec(r("PRICE1"))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits clsCommDB.mclsマスタ
    End Class
End Namespace

Namespace clsEIGYO
    Public Class mclsEIGYO
        Inherits clsCommDB.mclsマスタ
    End Class
End Namespace

Namespace clsCLASS
    Public Class mclsCLASS
        Inherits clsCommDB.mclsマスタ
    End Class
End Namespace

Namespace clsSYOHN
    Public Structure udtSYOHN
        Dim mintKAISYA As Integer
        Dim mintTENPO As Integer
        Dim mlngCD As Long
        Dim mdecBUBIK As Decimal
    End Structure

    Public Class mclsSYOHN
        Inherits clsCommDB.mclsマスタ
        Public mudtSYOHN(0) As udtSYOHN

        Public Sub sub商品_Clear_All()
            mudtSYOHN(0) = New udtSYOHN
        End Sub

        Public Function fnc商品_get() As Boolean
            Dim r As DataRow = fnc1行("SELECT BUBIK FROM SYOHN WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2",
                                     mudtSYOHN(0).mintKAISYA, mudtSYOHN(0).mintTENPO, mudtSYOHN(0).mlngCD)
            If r Is Nothing Then Return False
            mudtSYOHN(0).mdecBUBIK = CDec(r("BUBIK"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsSIIRE
    Public Structure udtSIIRE
        Dim mintKAISYA As Integer
        Dim mintCD As Integer
        Dim mstrNM As String
        Dim mintTESUKUBN As Integer
        Dim mdecBUBIK As Decimal
        Dim mintEINOUKUBN As Integer
        Dim mintFBANKCD As Integer
        Dim mstrFBANK As String
        Dim mintFSTENCD As Integer
        Dim mstrFSTEN As String
        Dim mintKKUBN As Integer
        Dim mlngFKOZA As Long
        Dim mstrFNAMEKANA As String
        Dim mintTESU1 As Integer
        Dim mintTESU2 As Integer
    End Structure

    Public Class mclsSIIRE
        Inherits clsCommDB.mclsマスタ
        Public mudtSIIRE(0) As udtSIIRE
        Public mintKAISYA As Integer

        Public Sub sub_Clear_All()
            mudtSIIRE(0) = New udtSIIRE
        End Sub

        Public Function fnc仕入先_get() As Boolean
            Dim r As DataRow = fnc1行("SELECT * FROM SIIRE WHERE KAISYA = @p0 AND CD = @p1", mudtSIIRE(0).mintKAISYA, mudtSIIRE(0).mintCD)
            If r Is Nothing Then Return False
            With mudtSIIRE(0)
                .mstrNM = CStr(r("NM"))
                .mintTESUKUBN = CInt(r("TESUKUBN"))
                .mdecBUBIK = CDec(r("BUBIK"))
                .mintEINOUKUBN = CInt(r("EINOUKUBN"))
                .mintFBANKCD = CInt(r("FBANKCD"))
                .mstrFBANK = CStr(r("FBANK"))
                .mintFSTENCD = CInt(r("FSTENCD"))
                .mstrFSTEN = CStr(r("FSTEN"))
                .mintKKUBN = CInt(r("KKUBN"))
                .mlngFKOZA = CLng(r("FKOZA"))
                .mstrFNAMEKANA = CStr(r("FNAMEKANA"))
                .mintTESU1 = CInt(r("TESU1"))
                .mintTESU2 = CInt(r("TESU2"))
            End With
            Return True
        End Function

        ' 産直生産者の取得：コード・生産者区分・部門の範囲にある有効な生産者を dt へ
        Public Function Fnc産直の仕入先取得_汎用(ByVal dt As DataTable, ByVal intCdFrom As Integer, ByVal intCdTo As Integer,
                                                ByVal intKubnFrom As Integer, ByVal intKubnTo As Integer,
                                                ByVal intBumonFrom As Integer, ByVal intBumonTo As Integer) As Boolean
            dt.Clear()
            For Each r As DataRow In fncTable("SELECT * FROM SIIRE WHERE KAISYA = @p0 AND DELDATE = 0" &
                                              " AND CD BETWEEN @p1 AND @p2 AND SEISANKUBN BETWEEN @p3 AND @p4" &
                                              " AND UBUMON BETWEEN @p5 AND @p6 ORDER BY CD",
                                              mintKAISYA, intCdFrom, intCdTo, intKubnFrom, intKubnTo, intBumonFrom, intBumonTo).Rows
                Dim n As DataRow = dt.NewRow()
                For Each c As DataColumn In dt.Columns
                    n(c.ColumnName) = r(c.ColumnName)
                Next
                dt.Rows.Add(n)
            Next
            Return True
        End Function
    End Class
End Namespace

Namespace clsTAXMF
    Public Structure udtTAXMF
        Dim mintKAISYA As Integer
        Dim mintCD As Integer
        Dim mintZDATE As Integer
        Dim mdecRITU1 As Decimal
        Dim mdecRITU2 As Decimal
    End Structure

    Public Class mclsTAXMF
        Inherits clsCommDB.mclsマスタ
        Public mudtTAXMF(0) As udtTAXMF

        Public Sub sub税_Clear_All()
            mudtTAXMF(0) = New udtTAXMF
        End Sub

        Public Function fnc税_get() As Boolean
            Dim r As DataRow = fnc1行("SELECT ZDATE, RITU1, RITU2 FROM TAXMF WHERE KAISYA = @p0 AND CD = @p1", mudtTAXMF(0).mintKAISYA, mudtTAXMF(0).mintCD)
            If r Is Nothing Then Return False
            With mudtTAXMF(0)
                .mintZDATE = CInt(r("ZDATE"))
                .mdecRITU1 = CDec(r("RITU1"))
                .mdecRITU2 = CDec(r("RITU2"))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Structure udtSNAME
        Dim mintKAISYA As Integer
        Dim mintMAIN As Integer
        Dim mlngSUB As Long
        Dim mdecVALUE1 As Decimal
    End Structure

    Public Class mclsSNAME
        Inherits clsCommDB.mclsマスタ
        Public mudtSNAME(0) As udtSNAME

        Public Function fncその他名_get() As Boolean
            Dim r As DataRow = fnc1行("SELECT VALUE1 FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2",
                                     mudtSNAME(0).mintKAISYA, mudtSNAME(0).mintMAIN, mudtSNAME(0).mlngSUB)
            If r Is Nothing Then Return False
            mudtSNAME(0).mdecVALUE1 = CDec(r("VALUE1"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsURTZ
    Public Class ClsURTZ
        Inherits clsCommDB.mclsマスタ
        Public mtrnOracle As DbTransaction
    End Class
End Namespace
