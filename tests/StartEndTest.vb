' Start and end.
Public Class StartEndTest

    <Fact>
    Public Sub StartShowsStaffAndEndWritesSettingsBack()
        ' The settings file starts with "OLD". The step changes the in-memory value to "NEW", so
        ' finding NEW in the file proves that ending writes the settings back.
        subPrepare(subSet:=Sub(s) s.XmlCSV_WRITE_PATHLast = "OLD")
        Dim wstrStaff As String = Nothing
        subRunMain(
            Sub()
                wstrStaff = fncMain().CntHP.mcntHP_NAME(9)
                gstrIniCSV_WRITE_PATHLast = "NEW"
            End Sub,
            Sub() subFkey(1))
        Assert.Equal("山田 太郎", wstrStaff)
        Dim wstrXml As String = IO.File.ReadAllText(gstrSettings)
        Assert.Contains("<Xml担当者>00001</Xml担当者>", wstrXml)
        Assert.Contains("<Xml担当Level>9</Xml担当Level>", wstrXml)
        Assert.Contains("<XmlCSV_WRITE_PATHLast>NEW</XmlCSV_WRITE_PATHLast>", wstrXml)
    End Sub

    <Fact>
    Public Sub NoSettingsOrNoDatabaseEndsWithItsMessage()
        Dim wstrMsg As String = Nothing
        ' Points the database at a file that does not exist, which must end the program with the
        ' connection message.
        subPrepare(subSet:=Sub(s) s.Xmlオラクル = "DB/none.db")
        subRunMain(Sub() wstrMsg = fncAnswer())
        Assert.Equal("データベースに接続できませんでした。強制終了します。", wstrMsg)
        IO.File.Delete(gstrSettings)
        subRunMain(Sub() wstrMsg = fncAnswer())
        Assert.Equal("プログラム開始できませんでした。強制終了します。", wstrMsg)
        Assert.False(IO.File.Exists(IO.Path.Combine(gstrDir, "DB", "none.db")))
    End Sub

End Class
