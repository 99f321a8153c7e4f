' Settings dialog FrmSK1215_設定.
Public Class SettingsTest

    <Fact>
    Public Sub ShiftF5EditsTheSettingsThatTheNextStartUses()
        subPrepare()
        Dim wstrStore As String = Nothing
        subRunMain(
            Sub() subFkey(17),
            Sub()
                Dim wfrm = fncForm(Of FrmSK1215_設定)()
                Dim wpgd = fncCtl(Of PropertyGrid)(wfrm, "pgd設定")
                ' Sets Xml処理店舗 to "2" through the property descriptor, as an edit in the grid
                ' would. F1 closes the dialog, and the next step's F1 ends main.
                wpgd.SelectedGridItem.Parent.GridItems.Cast(Of GridItem).First(Function(g) g.Label = "Xml処理店舗").PropertyDescriptor.SetValue(wpgd.SelectedObject, "2")
                subKey(wfrm, Keys.F1)
            End Sub,
            Sub() subFkey(1))
        Assert.Contains("<Xml処理店舗>2</Xml処理店舗>", IO.File.ReadAllText(gstrSettings))
        ' A second run reads the saved file, so store 2's name 駅前店 appears.
        subRunMain(Sub() wstrStore = fncCtl(Of TextBox)(fncMain(), "txtNM").Text)
        Assert.Equal("駅前店", wstrStore)
    End Sub

End Class
