' Stand-in for the maker's common DB library clsCommDB (not available): the settings file, the
' database connection, the system date and the log that the program and the other stand-ins use.
Namespace clsCommDB

    ''' <summary>The settings file INI\初期設定.xml, read and written with XmlSerializer.</summary>
    Public Class cls初期設定
        Public Property Xml会社 As String = "1"
        Public Property Xml店舗 As String = "1"
        Public Property Xml名称 As String = ""
        Public Property Xml端末 As String = "1"
        Public Property Xml端末名称 As String = ""
        Public Property Xml担当者 As String = "0"
        Public Property Xml複数起動 As String = "0"
        Public Property Xmlオラクル As String = ""
        Public Property XmlCSV_READ_PATH As String = ""
        Public Property XmlCSV_READ_PATHLast As String = ""
        Public Property XmlCSV_READ_Last As String = "0"
        Public Property XmlCSV_WRITE_PATH As String = ""
        Public Property XmlCSV_WRITE_PATHLast As String = ""
        Public Property XmlCSV_WRITE_Last As String = "0"
        Public Property XmlEXCEL_PATH As String = ""
        Public Property XmlPDF_PATH As String = ""
        Public Property XmlLOG_PATH As String = ""
        Public Property XmlLOG As String = "1"
        Public Property Xml端末Level As String = "0"
        Public Property Xml担当Level As String = "0"
        Public Property XmlメンテMode As String = "0"
        Public Property Xml実行チェック As String = "1"
        Public Property XmlSuperPassWord As String = "0"
        Public Property XmlPrintNo As String = "0"
        Public Property Xml検索 As String = "1"
        Public Property Xml処理店舗 As String = "99999"
    End Class

    Public Class mclsCommDB

        ''' <summary>The connection pfcDBOpen opened, for the forms the program hands none.</summary>
        Friend Shared mcnnShared As System.Data.OracleClient.OracleConnection

        Public mstrPATH As String = ""
        Public Xml初期設定 As New cls初期設定
        Public mcnnMate As New System.Data.OracleClient.OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer

        Private mserXml As New System.Xml.Serialization.XmlSerializer(GetType(cls初期設定))

        Private Function fnc設定File() As String
            Return System.IO.Path.Combine(mstrPATH, "INI", "初期設定.xml")
        End Function

        Private Function fncFullPath(ByVal strPath As String) As String
            Return System.IO.Path.Combine(mstrPATH, strPath)
        End Function

        ''' <summary>Reads the settings file; False when it can't be read.</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using wsr As New System.IO.StreamReader(fnc設定File())
                    Xml初期設定 = CType(mserXml.Deserialize(wsr), cls初期設定)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Opens the database file that Xmlオラクル names; False when it can't.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = fncFullPath(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                mcnnShared = mcnnMate
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim wdtm As DateTime = DateTime.Now
            mintSYSDATE = CInt(wdtm.ToString("yyyyMMdd"))
            mintSYSDATE_Time = CInt(wdtm.ToString("HHmmss"))
        End Sub

        ''' <summary>Writes the settings back to the settings file.</summary>
        Public Sub psb共通終了()
            Using wsw As New System.IO.StreamWriter(fnc設定File())
                mserXml.Serialize(wsw, Xml初期設定)
            End Using
        End Sub

        Public Sub psbログ出力(ByVal strMsg As String)
            subLog(strMsg)
        End Sub

        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal objEx As Object)
            subLog("ERR " & strPGMID & " " & strSQL)
        End Sub

        Private Sub subLog(ByVal strLine As String)
            Dim wstrDir As String = fncFullPath(Xml初期設定.XmlLOG_PATH)
            System.IO.Directory.CreateDirectory(wstrDir)
            System.IO.File.AppendAllText(System.IO.Path.Combine(wstrDir, "MATE" & DateTime.Now.ToString("yyyyMMdd") & ".log"),
                                         DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & strLine & vbCrLf)
        End Sub

    End Class

End Namespace
