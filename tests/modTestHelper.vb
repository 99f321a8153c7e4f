' Test helper: runs the program through ModSK1215_Main.main, on a database made from the schema,
' with the test's steps run one a timer tick on the program's own message loop.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module modTestHelper

    ''' <summary>
    ''' The program reads its INI and DB folders beside the running exe (Application.StartupPath),
    ''' which under dotnet test is the test host's folder: the shipped files are copied there.
    ''' </summary>
    Friend ReadOnly gstrDir As String = Application.StartupPath
    Private ReadOnly mstrBuilt As String = AppDomain.CurrentDomain.BaseDirectory
    Friend ReadOnly gstrSettings As String = IO.Path.Combine(gstrDir, "INI", "初期設定.xml")

    ''' <summary>Masters of company 1 that every test starts from.</summary>
    Friend Const c_Masters As String =
        "INSERT INTO SYSTM VALUES (1, 31, 4);" &
        "INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 2, '駅前店');" &
        "INSERT INTO BUMON VALUES (1, 1, '食品'), (1, 2, '衣料');" &
        "INSERT INTO SIIRE VALUES (1, 101, '東京商事'), (1, 102, '大阪物産');" &
        "INSERT INTO TANTO VALUES (1, 1, '山田 太郎', 0, 9), (1, 2, '佐藤 花子', 1234, 5);" &
        "INSERT INTO SNAME VALUES (1, 3, 1, '春夏'), (1, 3, 2, '秋冬');"

    ''' <summary>A new database DB/test.db from the schema with the masters and strRows, no log, and the settings file with subSet's changes.</summary>
    Friend Sub subPrepare(Optional ByVal strRows As String = "", Optional ByVal subSet As Action(Of clsCommDB.cls初期設定) = Nothing)
        Dim wstrDB As String = IO.Path.Combine(gstrDir, "DB", "test.db")
        IO.Directory.CreateDirectory(IO.Path.Combine(gstrDir, "DB"))
        IO.Directory.CreateDirectory(IO.Path.Combine(gstrDir, "INI"))
        IO.File.Copy(IO.Path.Combine(mstrBuilt, "INI", "SK1215_予算ﾏｽﾀﾒﾝﾃ.xml"), IO.Path.Combine(gstrDir, "INI", "SK1215_予算ﾏｽﾀﾒﾝﾃ.xml"), True)
        If IO.Directory.Exists(IO.Path.Combine(gstrDir, "LOG")) Then IO.Directory.Delete(IO.Path.Combine(gstrDir, "LOG"), True)
        Microsoft.Data.Sqlite.SqliteConnection.ClearAllPools()
        If IO.File.Exists(wstrDB) Then IO.File.Delete(wstrDB)
        fncSQL(IO.File.ReadAllText(IO.Path.Combine(mstrBuilt, "DB", "schema.sql")) & c_Masters & strRows)
        Dim wobjSet As New clsCommDB.cls初期設定 With {.Xml担当者 = "00001", .Xmlオラクル = "DB/test.db", .XmlLOG_PATH = "LOG"}
        If subSet IsNot Nothing Then subSet(wobjSet)
        Using wsw As New IO.StreamWriter(gstrSettings)
            Call New Xml.Serialization.XmlSerializer(GetType(clsCommDB.cls初期設定)).Serialize(wsw, wobjSet)
        End Using
    End Sub

    ''' <summary>Runs SQL on the test database; a query's rows come back as a table.</summary>
    Friend Function fncSQL(ByVal strSQL As String) As DataTable
        Dim wdtb As New DataTable
        Using wcnn As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & IO.Path.Combine(gstrDir, "DB", "test.db"))
            wcnn.Open()
            Dim wcmd = wcnn.CreateCommand()
            wcmd.CommandText = strSQL
            wdtb.Load(wcmd.ExecuteReader())
        End Using
        Return wdtb
    End Function

    ''' <summary>The module's objects anew, as the module starts them (main sets them to Nothing at its end).</summary>
    Private Sub subNewObjects()
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjSYSTM = New clsSYSTM.mclsSYSTM
        gobjTENPO = New clsTENPO.mclsTENPO
        gobjSNAME = New clsSNAME.mclsSNAME
        gobjYOSAN = New clsYOSAN.mclsYOSAN
        gobjBUMON = New clsBUMON.mclsBUMON
        gobjSIIRE = New clsSIIRE.mclsSIIRE
        gobjTANTO = New clsTANTO.mclsTANTO
        gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
        gobjMySYSTM = New clsMySystem
        gFrm季節 = New FrmKISETU_GET
        gfrmYOSAN_Dsp = New frmMate2_YOSAN_Out.mFrmMate2YOSAN_OUT
        gintDate_F = 0
        gintDate_T = 0
    End Sub

    ''' <summary>
    ''' Runs main. Each step runs after a timer tick once the main screen (or a message box before it)
    ''' is up; a step that opens a dialog is followed by the step that answers it. When the steps
    ''' are done, or one fails, every open window is closed so that main returns.
    ''' </summary>
    Friend Sub subRunMain(ByVal ParamArray steps() As Action)
        Dim wQueue As New Queue(Of Action)(steps)
        Dim wErr As Exception = Nothing
        Dim wTicks As Integer = 0
        Dim wTimer As New Timer With {.Interval = 100}
        AddHandler wTimer.Tick,
            Sub()
                wTicks += 1
                If Application.OpenForms.Count = 0 Then Exit Sub
                If wQueue.Count = 0 OrElse wErr IsNot Nothing OrElse wTicks > 600 Then
                    If wErr Is Nothing AndAlso wQueue.Count > 0 Then wErr = New TimeoutException("steps left: " & wQueue.Count)
                    For Each wfrm As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                        wfrm.DialogResult = DialogResult.Cancel
                        wfrm.Close()
                    Next
                    Exit Sub
                End If
                ' Posted, not run in the tick: the timer does not tick again while its handler runs,
                ' and the step may open a dialog that a later step answers.
                Dim wStep As Action = wQueue.Dequeue()
                Application.OpenForms(0).BeginInvoke(
                    Sub()
                        Try
                            wStep()
                        Catch ex As Exception
                            If wErr Is Nothing Then wErr = ex
                        End Try
                    End Sub)
            End Sub
        subNewObjects()
        wTimer.Start()
        Try
            ModSK1215_Main.main()
        Finally
            wTimer.Stop()
            wTimer.Dispose()
        End Try
        If wErr IsNot Nothing Then Throw New Exception("step failed", wErr)
        If wQueue.Count > 0 Then Throw New Exception("main ended with steps left: " & wQueue.Count)
    End Sub

    ''' <summary>The open window of that type (the newest).</summary>
    Friend Function fncForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Last()
    End Function

    Friend Function fncMain() As mFrmSK1215
        Return fncForm(Of mFrmSK1215)()
    End Function

    ''' <summary>A control of the form by name.</summary>
    Friend Function fncCtl(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>Answers the open message box and gives its text.</summary>
    Friend Function fncAnswer(Optional ByVal udtResult As DialogResult = DialogResult.OK) As String
        Dim wfrm As Form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.GetType().Name = "MessageBoxForm")
        Dim wstrText As String = CStr(wfrm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(wfrm))
        wfrm.DialogResult = udtResult
        Return wstrText
    End Function

    ''' <summary>A key pressed on the control (the form first, as its KeyPreview has it).</summary>
    Friend Sub subKey(ByVal ctl As Control, ByVal udtKey As Keys, Optional ByVal blnUp As Boolean = False)
        Dim wfrm As Form = ctl.FindForm()
        Dim wstrOn As String = If(blnUp, "OnKeyUp", "OnKeyDown")
        Dim wmth = GetType(Control).GetMethod(wstrOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim we As New KeyEventArgs(udtKey)
        If wfrm IsNot ctl AndAlso wfrm.KeyPreview Then wmth.Invoke(wfrm, {we})
        If Not we.Handled Then wmth.Invoke(ctl, {we})
    End Sub

    ''' <summary>Types the text into the main screen's field and leaves it with Enter.</summary>
    Friend Sub subType(ByVal strName As String, ByVal strText As String)
        Dim wtxt As TextBox = fncCtl(Of TextBox)(fncMain(), strName)
        wtxt.Focus()
        wtxt.Text = strText
        subKey(wtxt, Keys.Enter)
    End Sub

    ''' <summary>A function key on the main screen (Shift for F13 to F24).</summary>
    Friend Sub subFkey(ByVal intKey As Integer)
        Dim wfrm As mFrmSK1215 = fncMain()
        If intKey > 12 Then subKey(wfrm, Keys.ShiftKey)
        subKey(wfrm, Keys.F1 + ((intKey - 1) Mod 12))
        If intKey > 12 Then subKey(wfrm, Keys.ShiftKey, True)
    End Sub

End Module
