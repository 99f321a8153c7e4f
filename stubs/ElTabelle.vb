' Stand-in for the maker's ElTabelle grid library (not available): a MultiRowSheet built on the
' DataGridView, with the template, cell access, shortcuts and events the SK1215 screen uses.
Namespace GrapeCity.Win.ElTabelle

    Public Enum DirectionMode
        None
        Horizontal
        Vertical
        Both
    End Enum

    Public Enum MKeyAction
        None
        NextCell
    End Enum

    Public Enum EditType
        Insert
        Replace
    End Enum

    Public Class MLeaveCellEventArgs
        Inherits EventArgs

        Public Property Cancel As Boolean

    End Class

    Public Class MRowInsertedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' The sheet layout: one entry per cell, read from a string
    ''' "KEY:Caption:type:access:width;KEY2:..." where type is N (number) or T (text) and access is
    ''' R (read-only) or W (editable).
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData

        Friend mlstCell As New List(Of TemplateCell)

        Friend Shared Function fncParse(ByVal strText As String) As TemplateData

            Dim wobjData As New TemplateData

            For Each wstrItem As String In strText.Split(";"c)

                If wstrItem.Trim = "" Then Continue For

                Dim wstrPart() As String = wstrItem.Trim.Split(":"c)
                Dim wobjCell As New TemplateCell

                wobjCell.mstrKey = wstrPart(0)
                wobjCell.mstrCaption = wstrPart(1)
                wobjCell.mblnNumber = (wstrPart(2) = "N")
                wobjCell.mblnReadOnly = (wstrPart(3) = "R")
                wobjCell.mintWidth = CInt(wstrPart(4))

                wobjData.mlstCell.Add(wobjCell)

            Next

            Return wobjData

        End Function

    End Class

    Friend Class TemplateCell
        Friend mstrKey As String
        Friend mstrCaption As String
        Friend mblnNumber As Boolean
        Friend mblnReadOnly As Boolean
        Friend mintWidth As Integer
    End Class

    ''' <summary>
    ''' Lets the form's resources hold the template as a string.
    ''' </summary>
    Public Class TemplateDataConverter
        Inherits System.ComponentModel.TypeConverter

        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            If sourceType Is GetType(String) Then Return True
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return TemplateData.fncParse(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function

    End Class

    ''' <summary>
    ''' One cell of the sheet. A number cell holds a Decimal or Nothing; a text cell keeps the
    ''' object written to it.
    ''' </summary>
    Public Class Cell

        Private mobjCell As DataGridViewCell

        Friend Sub New(ByVal objCell As DataGridViewCell)
            mobjCell = objCell
        End Sub

        Private ReadOnly Property mblnNumber As Boolean
            Get
                Return mobjCell.OwningColumn.ValueType Is GetType(Decimal)
            End Get
        End Property

        Public Property Value As Object
            Get
                Dim wobjValue As Object = mobjCell.Value
                If TypeOf wobjValue Is DBNull Then Return Nothing
                Return wobjValue
            End Get
            Set(ByVal value As Object)
                If mblnNumber Then
                    If value Is Nothing OrElse TypeOf value Is DBNull OrElse Trim(CStr(value)) = "" Then
                        mobjCell.Value = Nothing
                    Else
                        mobjCell.Value = CDec(value)
                    End If
                Else
                    mobjCell.Value = value
                End If
            End Set
        End Property

        Public Property Text As String
            Get
                Dim wobjValue As Object = Me.Value
                If wobjValue Is Nothing Then Return ""
                If mblnNumber Then Return CDec(wobjValue).ToString("#,##0")
                If TypeOf wobjValue Is String Then Return DirectCast(wobjValue, String)
                Return wobjValue.ToString
            End Get
            Set(ByVal value As String)
                Me.Value = value
            End Set
        End Property

    End Class

    Public Class ColumnHeaders

        Private mobjSheet As MultiRowSheet
        Private mudtAllowResize As DirectionMode = DirectionMode.Both

        Friend Sub New(ByVal objSheet As MultiRowSheet)
            mobjSheet = objSheet
        End Sub

        Public Property AllowResize As DirectionMode
            Get
                Return mudtAllowResize
            End Get
            Set(ByVal value As DirectionMode)
                mudtAllowResize = value
                mobjSheet.AllowUserToResizeColumns = (value = DirectionMode.Horizontal OrElse value = DirectionMode.Both)
            End Set
        End Property

    End Class

    Public Class RowHeaders

        Private mobjSheet As MultiRowSheet
        Private mintMaxMHeaders As Integer = 1

        Friend Sub New(ByVal objSheet As MultiRowSheet)
            mobjSheet = objSheet
        End Sub

        Public Property MaxMHeaders As Integer
            Get
                Return mintMaxMHeaders
            End Get
            Set(ByVal value As Integer)
                mintMaxMHeaders = value
                mobjSheet.RowHeadersVisible = (value > 0)
            End Set
        End Property

    End Class

    Public Class RowFooters

        Public Property MaxMFooters As Integer

    End Class

    Public Class Shortcuts

        Friend mdicAction As New Dictionary(Of Keys, MKeyAction())

        Public Sub Add(ByVal udtKey As Keys, ByVal udtAction() As MKeyAction)
            mdicAction(udtKey) = udtAction
        End Sub

    End Class

    ' The designer's ISupportInitialize cast uses the DataGridView's own implementation.
    Public Class MultiRowSheet
        Inherits DataGridView

        Public Event LeaveCell(ByVal sender As Object, ByVal e As MLeaveCellEventArgs)
        Public Event MRowInserted(ByVal sender As Object, ByVal e As MRowInsertedEventArgs)

        Private mobjData As TemplateData
        Private mobjColumnHeaders As ColumnHeaders
        Private mobjRowHeaders As RowHeaders
        Private mobjRowFooters As New RowFooters
        Private mobjShortcuts As New Shortcuts
        Private mudtEditType As EditType = EditType.Replace
        ''' <summary>
        ''' Set while the sheet itself adds, removes or clears rows, so no LeaveCell is raised.
        ''' </summary>
        Private mblnBusy As Boolean
        ''' <summary>
        ''' The value of the cell being edited, as it was before the edit.
        ''' </summary>
        Private mobjEditValue As Object

        Public Property AllowUserToAddMRows As Boolean
        Public Property KeepHighlighted As Boolean
        Public Property ExitOnArrows As Boolean
        Public Property HighlightEditText As Boolean
        Public Property HResizeTipFormat As String = ""

        Public Sub New()
            mobjColumnHeaders = New ColumnHeaders(Me)
            mobjRowHeaders = New RowHeaders(Me)
            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
        End Sub

        Public Property Data As TemplateData
            Get
                Return mobjData
            End Get
            Set(ByVal value As TemplateData)
                mobjData = value
                mblnBusy = True
                Me.Rows.Clear()
                Me.Columns.Clear()
                For Each wobjCell As TemplateCell In value.mlstCell
                    Dim wobjColumn As New DataGridViewTextBoxColumn
                    With wobjColumn
                        .Name = wobjCell.mstrKey
                        .HeaderText = wobjCell.mstrCaption
                        .Width = wobjCell.mintWidth
                        .ReadOnly = wobjCell.mblnReadOnly
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                        .DefaultCellStyle.DataSourceNullValue = Nothing
                        If wobjCell.mblnNumber Then
                            .ValueType = GetType(Decimal)
                            .DefaultCellStyle.Format = "#,##0"
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Else
                            .ValueType = GetType(String)
                        End If
                    End With
                    Me.Columns.Add(wobjColumn)
                Next
                mblnBusy = False
            End Set
        End Property

        Public Property MaxMRows As Integer
            Get
                Return Me.Rows.Count
            End Get
            Set(ByVal value As Integer)
                mblnBusy = True
                If value <= 0 Then
                    Me.Rows.Clear()
                ElseIf value > Me.Rows.Count Then
                    Me.Rows.Add(value - Me.Rows.Count)
                Else
                    Do While Me.Rows.Count > value
                        Me.Rows.RemoveAt(Me.Rows.Count - 1)
                    Loop
                End If
                mblnBusy = False
            End Set
        End Property

        ''' <summary>
        ''' The cell at a row and column key. With AllowUserToAddMRows on, the row just after the
        ''' last one is added and MRowInserted raised.
        ''' </summary>
        Public Shadows ReadOnly Property Item(ByVal intRow As Integer, ByVal strKey As String) As Cell
            Get
                If intRow = Me.Rows.Count AndAlso AllowUserToAddMRows Then
                    mblnBusy = True
                    Me.Rows.Add()
                    mblnBusy = False
                    RaiseEvent MRowInserted(Me, New MRowInsertedEventArgs)
                End If
                Return New Cell(Me.Rows(intRow).Cells(strKey))
            End Get
        End Property

        Public Sub Clear()
            mblnBusy = True
            If Me.IsCurrentCellInEditMode Then Me.CancelEdit()
            For Each wobjRow As DataGridViewRow In Me.Rows
                For Each wobjCell As DataGridViewCell In wobjRow.Cells
                    wobjCell.Value = Nothing
                Next
            Next
            mblnBusy = False
        End Sub

        Public Property ActiveCellKey As String
            Get
                If Me.CurrentCell Is Nothing Then Return ""
                Return Me.Columns(Me.CurrentCell.ColumnIndex).Name
            End Get
            Set(ByVal value As String)
                Me.CurrentCell = Me.Rows(Math.Max(ActiveMRowIndex, 0)).Cells(value)
            End Set
        End Property

        Public Property ActiveMRowIndex As Integer
            Get
                If Me.CurrentCell Is Nothing Then Return -1
                Return Me.CurrentCell.RowIndex
            End Get
            Set(ByVal value As Integer)
                Dim wintCol As Integer = 0
                If Me.CurrentCell IsNot Nothing Then wintCol = Me.CurrentCell.ColumnIndex
                Me.CurrentCell = Me.Rows(value).Cells(wintCol)
            End Set
        End Property

        Public ReadOnly Property ColumnHeaders As ColumnHeaders
            Get
                Return mobjColumnHeaders
            End Get
        End Property

        Public ReadOnly Property RowHeaders As RowHeaders
            Get
                Return mobjRowHeaders
            End Get
        End Property

        Public ReadOnly Property RowFooters As RowFooters
            Get
                Return mobjRowFooters
            End Get
        End Property

        Public ReadOnly Property Shortcuts As Shortcuts
            Get
                Return mobjShortcuts
            End Get
        End Property

        Public Property EditType As EditType
            Get
                Return mudtEditType
            End Get
            Set(ByVal value As EditType)
                mudtEditType = value
                ' Typing into a cell replaces its content.
                If value = EditType.Replace Then Me.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            End Set
        End Property

        ''' <summary>
        ''' Raised after the typed value is stored, while the current cell is still the one left.
        ''' </summary>
        Protected Overrides Sub OnCellLeave(ByVal e As DataGridViewCellEventArgs)

            MyBase.OnCellLeave(e)

            If mblnBusy Then Exit Sub

            If Me.IsCurrentCellInEditMode Then Me.EndEdit()

            RaiseEvent LeaveCell(Me, New MLeaveCellEventArgs)

        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            mobjEditValue = Me.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            MyBase.OnCellBeginEdit(e)
        End Sub

        ''' <summary>
        ''' The grid stores typed text as it is, so a number cell's text is turned back into a
        ''' number here: thousands separators are allowed, a blank holds Nothing, and text that is
        ''' not a number gives back the value from before the edit.
        ''' </summary>
        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)

            Dim wobjCell As DataGridViewCell = Me.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If Me.Columns(e.ColumnIndex).ValueType Is GetType(Decimal) AndAlso TypeOf wobjCell.Value Is String Then

                Dim wstrText As String = CStr(wobjCell.Value).Replace(",", "").Trim
                Dim wdecValue As Decimal

                If wstrText = "" Then
                    wobjCell.Value = Nothing
                ElseIf Decimal.TryParse(wstrText, wdecValue) Then
                    wobjCell.Value = wdecValue
                Else
                    wobjCell.Value = mobjEditValue
                End If

            End If

            MyBase.OnCellEndEdit(e)

        End Sub

        ''' <summary>
        ''' While a cell is being edited its keys go to the editing box, so the shortcuts and the
        ''' arrows (with ExitOnArrows on) are caught there too.
        ''' </summary>
        Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
            RemoveHandler e.Control.KeyDown, AddressOf subEditKeyDown
            AddHandler e.Control.KeyDown, AddressOf subEditKeyDown
            MyBase.OnEditingControlShowing(e)
        End Sub

        Private Sub subEditKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

            If mobjShortcuts.mdicAction.ContainsKey(e.KeyData) Then
                e.Handled = True
                e.SuppressKeyPress = True
                fncShortcut(e.KeyData)
                Exit Sub
            End If

            If ExitOnArrows AndAlso (e.KeyData = Keys.Up OrElse e.KeyData = Keys.Down OrElse e.KeyData = Keys.Left OrElse e.KeyData = Keys.Right) Then
                e.Handled = True
                e.SuppressKeyPress = True
                Me.EndEdit()
                Me.ProcessDataGridViewKey(New KeyEventArgs(e.KeyData))
            End If

        End Sub

        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If fncShortcut(keyData) Then Return True
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            If fncShortcut(e.KeyData) Then Return True
            Return MyBase.ProcessDataGridViewKey(e)
        End Function

        Private Function fncShortcut(ByVal udtKey As Keys) As Boolean

            If Not mobjShortcuts.mdicAction.ContainsKey(udtKey) Then Return False

            For Each wudtAction As MKeyAction In mobjShortcuts.mdicAction(udtKey)
                If wudtAction = MKeyAction.NextCell Then subNextCell()
            Next

            Return True

        End Function

        ''' <summary>
        ''' Moves to the next editable cell to the right, then on to the next row.
        ''' </summary>
        Private Sub subNextCell()

            If Me.CurrentCell Is Nothing Then Exit Sub

            Dim wintRow As Integer = Me.CurrentCell.RowIndex
            Dim wintCol As Integer = Me.CurrentCell.ColumnIndex

            Do
                wintCol += 1
                If wintCol >= Me.Columns.Count Then
                    wintCol = 0
                    wintRow += 1
                End If
                If wintRow >= Me.Rows.Count Then
                    If Me.IsCurrentCellInEditMode Then Me.EndEdit()
                    Exit Sub
                End If
            Loop While Me.Columns(wintCol).ReadOnly OrElse Not Me.Columns(wintCol).Visible

            Me.CurrentCell = Me.Rows(wintRow).Cells(wintCol)

        End Sub

    End Class

End Namespace
