' Stand-in for the maker's common DB class (clsCommDB): settings file, connection (PostgreSQL
' through Npgsql), system date, messages, log, sequences and the file-save dialog.
Imports System.IO
Imports System.Data.Common

Namespace clsCommDB

    ' 初期設定ファイル (INI\初期設定.xml)
    Public Class cls初期設定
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
        Public XmlDB接続設定 As String
        Public Xml画面解像度 As String
    End Class

    Public Class mclsCommDB

        Public mstrPATH As String
        Public Xml初期設定 As New cls初期設定
        Public gintSYS_TYPE As Integer
        Public mstrSYSTEM_DIR As String

        Public mcnnMate As DbConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String
        Public mintUritzSEQ_999 As Integer
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer

        Private ReadOnly mserializer As New Xml.Serialization.XmlSerializer(GetType(cls初期設定))

        Private ReadOnly Property mstrIniFile As String
            Get
                Return Path.Combine(mstrPATH, "INI", "初期設定.xml")
            End Get
        End Property

        ' 初期設定ファイルを読み込む
        Public Function pfc共通開始(ByVal obj As Object) As Boolean
            Try
                Using sr As New StreamReader(mstrIniFile)
                    Xml初期設定 = CType(mserializer.Deserialize(sr), cls初期設定)
                End Using
            Catch ex As Exception
                Return False
            End Try
            gintSYS_TYPE = 0
            mstrSYSTEM_DIR = mstrPATH
            Return True
        End Function

        ' 初期設定ファイルへ書き戻す
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrIniFile, False)
                mserializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New Npgsql.NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ' 値を @p0, @p1, ... で渡すコマンド
        Friend Shared Function fncCommand(ByVal cnn As DbConnection, ByVal strSQL As String, ByVal objPara() As Object) As DbCommand
            Dim cmd As DbCommand = cnn.CreateCommand()
            cmd.CommandText = strSQL
            For i As Integer = 0 To objPara.Length - 1
                Dim p As DbParameter = cmd.CreateParameter()
                p.ParameterName = "p" & i
                p.Value = objPara(i)
                cmd.Parameters.Add(p)
            Next
            Return cmd
        End Function

        Private Function fncScalar(ByVal strSQL As String, ParamArray objPara() As Object) As Object
            Using cmd As DbCommand = fncCommand(mcnnMate, strSQL, objPara)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Sub pfcGetSysdate()
            Dim strNow As String = CStr(fncScalar("SELECT to_char(LOCALTIMESTAMP, 'YYYYMMDDHH24MISS')"))
            mintSYSDATE = CInt(Left(strNow, 8))
            mintSYSDATE_Time = CInt(Mid(strNow, 9))
        End Sub

        ' メッセージ(MSG)の取得：intFrom～intTo の最初の１件を mstrMsg_1 へ
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Dim obj As Object = fncScalar("SELECT MSG1 FROM MSG WHERE CD BETWEEN @p0 AND @p1 ORDER BY CD LIMIT 1", intFrom, intTo)
            If obj Is Nothing OrElse IsDBNull(obj) Then Return False
            mstrMsg_1 = RTrim(CStr(obj))
            Return True
        End Function

        Public Sub pfcGetUriitzSEQ_999()
            mintUritzSEQ_999 = CInt(fncScalar("SELECT nextval('URITZ_SEQ_999')"))
        End Sub

        Public Sub pfcGetRrinrSEQ_999()
            mintPrintSEQ_999 = CInt(fncScalar("SELECT nextval('PRINT_SEQ_999')"))
        End Sub

        ' ログ出力（XmlLOG = 1 のとき XmlLOG_PATH へ追記）
        Public Sub psbログ出力(ByVal strText As String)
            If Xml初期設定.XmlLOG <> "1" Then Exit Sub
            Try
                File.AppendAllText(Path.Combine(Xml初期設定.XmlLOG_PATH, Format(Now, "yyyyMMdd") & ".log"),
                                   Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & Xml初期設定.Xml端末 & "," & strText & vbCrLf)
            Catch ex As Exception
            End Try
        End Sub

        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal ex As Exception)
            psbログ出力(strPGMID & ",ERR," & strSQL & If(ex Is Nothing, "", "," & ex.Message))
        End Sub

        ' ファイル保存ダイアログ (0:書込み可 1:書込み不可 2:キャンセル)
        Public Sub pfcCSV_Write_Main()
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 2
                    Exit Sub
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            If Not mstrCSV_Write_File_Name.ToUpper().EndsWith(mstrCSV_Write_Filter_Chk.ToUpper()) Then
                mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
            End If
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            Try
                File.WriteAllText(mstrCSV_Write_File_Name, "")
                mintCSV_Write_Status = 0
            Catch ex As Exception
                mintCSV_Write_Status = 1
            End Try
        End Sub

        ' False：新規作成（そのまま）、True：追記（改行付き）
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Text.Encoding.GetEncoding("Shift_JIS"))
                    If blnAppend Then sw.Write(strText & vbCrLf) Else sw.Write(strText)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGMID, mstrCSV_Write_File_Name, ex)
                Return False
            End Try
        End Function

    End Class

End Namespace
