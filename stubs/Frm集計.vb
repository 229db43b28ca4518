' Stand-ins for the maker's aggregation engines: Frm集計明細 (sales per producer/store/product from
' URTZM), Frm集計合計 (ledger totals per producer from URTZT) and Frmモニター明細 (sales rows from
' URTZM). Each is a form that, every time it is shown, runs its query with the parameters the
' program set, fills its output table and closes itself.
Imports System.Data.Common

Namespace Frm集計共通

    Public Structure udtPara基本
        Dim blnWhereFlag As Boolean
        Dim lngFrom As Long
        Dim lngTo As Long
        Dim intGroup As Integer
    End Structure

    Public Structure udtPara取得
        Dim blnGetFlag As Boolean
    End Structure

    Public MustInherit Class mFrm集計
        Inherits Form

        Public gPara基本(99) As udtPara基本
        Public gPara取得(99) As udtPara取得
        Public gPara明細(99) As udtPara取得
        Public gcnnMate As DbConnection
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gblnCancel As Boolean

        Public Sub New()
            Text = "集計中"
            ClientSize = New Size(240, 40)
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
        End Sub

        Public Overridable Sub subPara_new()
            For i As Integer = 0 To 99
                gPara基本(i) = New udtPara基本 With {.intGroup = -1}
                gPara取得(i) = New udtPara取得
                gPara明細(i) = New udtPara取得
            Next
        End Sub

        ' 集計を実行して出力テーブルを作る
        Protected MustOverride Sub sub集計実行()

        ' 表示されるたびに（Shown は初回しか起きない）集計して閉じる
        Private Sub mFrm集計_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
            If Visible Then BeginInvoke(New MethodInvoker(AddressOf sub実行))
        End Sub

        Private Sub sub実行()
            gblnCancel = False
            Try
                sub集計実行()
            Catch ex As Exception
                MsgBox(ex.Message)
                gblnCancel = True
            End Try
            ' 結果を設定して閉じる（Mono は他のモーダル画面がアクティブのままだと Close を無視する）
            DialogResult = If(gblnCancel, DialogResult.Cancel, DialogResult.OK)
        End Sub

        ' 基本パラメータのうち抽出指定のあるものを「列 BETWEEN From AND To」にする
        Protected Function fncWhere(ByVal cmd As DbCommand, ByVal intNo() As Integer, ByVal strCol() As String) As String
            Dim strWhere As String = ""
            For i As Integer = 0 To intNo.Length - 1
                With gPara基本(intNo(i))
                    If .blnWhereFlag Then
                        strWhere &= " AND " & strCol(i) & " BETWEEN @f" & i & " AND @t" & i
                        fncPara(cmd, "f" & i, .lngFrom)
                        fncPara(cmd, "t" & i, .lngTo)
                    End If
                End With
            Next
            Return strWhere
        End Function

        Private Sub fncPara(ByVal cmd As DbCommand, ByVal strName As String, ByVal lngValue As Long)
            Dim p As DbParameter = cmd.CreateParameter()
            p.ParameterName = strName
            p.Value = lngValue
            cmd.Parameters.Add(p)
        End Sub

        Protected Function fncTable(ByVal cmd As DbCommand) As DataTable
            Dim dt As New DataTable
            Using rd As DbDataReader = cmd.ExecuteReader()
                dt.Load(rd)
            End Using
            Return dt
        End Function

    End Class

End Namespace

Namespace Frm集計明細

    Public Structure udtParaヒント
        Dim strHinto As String
    End Structure

    ' 売上明細 (URTZM) の集計：グループ指定の列 (G+列名) ごとに数量・売上計を合計する
    Public Class mFrm集計明細
        Inherits Frm集計共通.mFrm集計

        Public gParaヒント(99) As udtParaヒント
        Public gintTanaDate As Integer
        Public gudtOutTable_1 As New DataTable

        Public mudtTENPO_SET() As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        Private ReadOnly mintNo() As Integer = {1, 3, 7, 10, 51}
        Private ReadOnly mstrCol() As String = {"S_DATE", "TENPO", "SIIRE", "SYOHN", "DATEPAIED"}

        Public Overrides Sub subPara_new()
            MyBase.subPara_new()
            For i As Integer = 0 To 99
                gParaヒント(i) = New udtParaヒント
            Next
        End Sub

        Protected Overrides Sub sub集計実行()
            Dim lstGroup As New List(Of String)
            For Each intI As Integer In Enumerable.Range(0, mintNo.Length).Where(Function(i) gPara基本(mintNo(i)).intGroup >= 0).
                                                                          OrderBy(Function(i) gPara基本(mintNo(i)).intGroup)
                lstGroup.Add(mstrCol(intI))
            Next
            Dim lstSelect As List(Of String) = lstGroup.Select(Function(c) c & " AS G" & c).ToList()
            If gPara明細(1).blnGetFlag Then lstSelect.Add("SUM(KOSU) AS URIALL_KOSU")
            If gPara明細(4).blnGetFlag Then lstSelect.Add("SUM(URKEI) AS URIALL_URKEI")
            If gPara明細(12).blnGetFlag Then lstSelect.Add("SUM(URKEIS) AS URIALL_URKEIS")
            Using cmd As DbCommand = gcnnMate.CreateCommand()
                cmd.CommandText = "SELECT " & String.Concat(gParaヒント.Select(Function(h) h.strHinto)) & String.Join(", ", lstSelect) &
                                  " FROM URTZM WHERE DELDATE = 0" & fncWhere(cmd, mintNo, mstrCol) &
                                  If(lstGroup.Count > 0, " GROUP BY " & String.Join(", ", lstGroup) & " ORDER BY " & String.Join(", ", lstGroup), "")
                gudtOutTable_1 = fncTable(cmd)
            End Using
        End Sub

    End Class

End Namespace

Namespace Frm集計合計

    ' 台帳 (URTZT 区分70) の生産者 (GKAYKU) ごとの合計
    Public Class mFrm集計合計
        Inherits Frm集計共通.mFrm集計

        Public gblnSA_Re_Disp As Boolean
        Public gudtOutTable_1 As New DataTable

        ' 19 は締日 D：締処理が書く 197～199 は S_DATE、締処理が印を付ける他の行は DATA5 で D に属する
        Private ReadOnly mintNo() As Integer = {1, 3, 12, 19}
        Private ReadOnly mstrCol() As String = {"S_DATE", "TENPO", "KYAKU", "CASE WHEN DKUBN IN (197, 198, 199) THEN S_DATE ELSE DATA5 END"}

        Protected Overrides Sub sub集計実行()
            Using cmd As DbCommand = gcnnMate.CreateCommand()
                cmd.CommandText = "SELECT KYAKU AS GKAYKU" &
                                  ", SUM(CASE WHEN DKUBN = 100 THEN DATA1 ELSE 0 END) AS SA_KURI_KSUU" &
                                  ", SUM(CASE WHEN DKUBN = 100 THEN DATA2 ELSE 0 END) AS SA_LABEL_KOSU" &
                                  ", SUM(CASE WHEN DKUBN IN (70, 72, 73, 74, 75, 76, 77, 78) THEN DATA1 ELSE 0 END) AS SA_TYOU_KSUU" &
                                  ", SUM(CASE WHEN DKUBN = 71 THEN DATA1 ELSE 0 END) AS LABEL_KOSU" &
                                  ", SUM(CASE WHEN DKUBN = 71 THEN DATA2 ELSE 0 END) AS LABEL_DKEIS" &
                                  ", SUM(CASE WHEN DKUBN = 198 THEN DATA2 ELSE 0 END) AS SA_TESU_KOSU" &
                                  ", SUM(CASE WHEN DKUBN = 199 THEN DATA1 ELSE 0 END) AS SA_HARAI_KSUU" &
                                  ", SUM(CASE WHEN DKUBN = 199 THEN DATA2 ELSE 0 END) AS SA_HARAI_KOSU" &
                                  " FROM URTZT WHERE DELDATE = 0 AND KUBN = 70" & fncWhere(cmd, mintNo, mstrCol) &
                                  " GROUP BY KYAKU ORDER BY KYAKU"
                gudtOutTable_1 = fncTable(cmd)
            End Using
        End Sub

    End Class

End Namespace

Namespace Frmモニター明細

    ' 売上明細 (URTZM) の１件ごとの取得
    Public Class mFrmモニター明細
        Inherits Frm集計共通.mFrm集計

        Public gintTABLE As Integer
        Public gblnGeT明細 As Boolean
        Public gblnGet合計 As Boolean
        Public gPara取得M(99) As Frm集計共通.udtPara取得
        Public gdtbOutTableM As New DataTable

        Private ReadOnly mintNo() As Integer = {1, 3, 7, 47}
        Private ReadOnly mstrCol() As String = {"S_DATE", "TENPO", "SIIRE", "DATEPAIED"}

        Public Overrides Sub subPara_new()
            MyBase.subPara_new()
            gPara取得M = New Frm集計共通.udtPara取得(99) {}
        End Sub

        Protected Overrides Sub sub集計実行()
            Using cmd As DbCommand = gcnnMate.CreateCommand()
                cmd.CommandText = "SELECT TENPO, SIIRE, SYOHN AS JAN, KOSU, URKEI, S_DATE FROM URTZM WHERE DELDATE = 0" &
                                  fncWhere(cmd, mintNo, mstrCol) & " ORDER BY S_DATE, TENPO, SIIRE, SYOHN"
                gdtbOutTableM = fncTable(cmd)
            End Using
        End Sub

    End Class

End Namespace
