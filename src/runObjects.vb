' The object classes of module CodeAlg. Each is the WinForms type whose events the handlers
' name, with its Props (the members the handlers call, late bound) and MyObj (the object an
' event reports). Created is raised by Sub Main once every window is built.

Public Class runF
    Inherits Form
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Shadows Event Created As EventHandler
    Public Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Mono's Application.Exit raises FormClosing again on a window that is already closing (the
    ''' handlers call it from FormClosing); as on Windows, a closing window raises it once.
    ''' </summary>
    Private closing As Boolean
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If closing Then Return
        closing = True
        Try
            MyBase.OnFormClosing(e)
        Finally
            closing = False
        End Try
    End Sub
End Class

Public Class runLb
    Inherits Label
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Shadows Event Created As EventHandler
    Public Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub
End Class

''' <summary>
''' A table. Mono's DataGridView raises some events otherwise than Windows; the overrides make up
''' for it, so that the handlers see them as on Windows.
''' </summary>
Public Class runTl
    Inherits DataGridView
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Shadows Event Created As EventHandler
    Public Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Mono raises no RowHeaderMouseClick: the click raises it, once the press has made the row current.</summary>
    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim hit As HitTestInfo = HitTest(e.X, e.Y)
        If hit.Type <> DataGridViewHitTestType.RowHeader Then Return
        Rows(hit.RowIndex).Selected = True
        OnRowHeaderMouseClick(New DataGridViewCellMouseEventArgs(-1, hit.RowIndex, e.X, e.Y, e))
    End Sub

    ' Mono ends an edit that a key, a mouse press or a new current cell ends with CellEndEdit before
    ' CellLeave; Windows raises CellLeave first. While such a move runs, CellEndEdit waits for the
    ' CellLeave, or for the move's end. A row filled in the new-row line raises RowsAdded as the move
    ' begins, while that row is current, as Windows raises it while the row is being filled. Mono then
    ' makes the next new-row line current; that CellEnter waits, and goes unseen when the move goes on.
    Private moving As Integer
    Private endedEdit As DataGridViewCellEventArgs
    Private newRowEdited As Boolean
    Private newRowEnded As Boolean
    Private enteredNewRow As DataGridViewCellEventArgs

    Private Sub Move(ByVal action As Action)
        moving += 1
        Try
            If newRowEdited AndAlso IsCurrentCellInEditMode AndAlso CStr(CurrentCell.EditedFormattedValue) <> "" Then
                newRowEdited = False
                OnRowsAdded(New DataGridViewRowsAddedEventArgs(CurrentCell.RowIndex, 1))
            End If
            action()
        Finally
            moving -= 1
            If moving = 0 Then
                RaiseEndedEdit()
                If enteredNewRow IsNot Nothing Then MyBase.OnCellEnter(enteredNewRow)
                enteredNewRow = Nothing
            End If
        End Try
    End Sub

    Private Sub RaiseEndedEdit()
        Dim e As DataGridViewCellEventArgs = endedEdit
        endedEdit = Nothing
        If e IsNot Nothing Then MyBase.OnCellEndEdit(e)
    End Sub

    Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
        Dim handled As Boolean
        Move(Sub() handled = MyBase.ProcessDataGridViewKey(e))
        Return handled
    End Function

    ''' <summary>A press on a row header makes that row current, ending an edit, as on Windows.</summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Move(Sub()
                 Dim hit As HitTestInfo = HitTest(e.X, e.Y)
                 If hit.Type = DataGridViewHitTestType.RowHeader Then CurrentCell = Rows(hit.RowIndex).Cells(If(CurrentCell Is Nothing, 0, CurrentCell.ColumnIndex))
                 MyBase.OnMouseDown(e)
             End Sub)
    End Sub

    Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
        Dim done As Boolean
        Move(Sub() done = MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick))
        Return done
    End Function

    Protected Overrides Sub OnCellEnter(ByVal e As DataGridViewCellEventArgs)
        If newRowEnded Then enteredNewRow = e Else MyBase.OnCellEnter(e)
        newRowEnded = False
    End Sub

    Protected Overrides Sub OnCellLeave(ByVal e As DataGridViewCellEventArgs)
        If enteredNewRow IsNot Nothing Then
            enteredNewRow = Nothing
            Return
        End If
        MyBase.OnCellLeave(e)
        RaiseEndedEdit()
    End Sub

    Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
        newRowEdited = Rows(e.RowIndex).IsNewRow
        MyBase.OnCellBeginEdit(e)
    End Sub

    Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
        newRowEnded = moving > 0 AndAlso Rows(e.RowIndex).IsNewRow
        If moving > 0 Then endedEdit = e Else MyBase.OnCellEndEdit(e)
    End Sub
End Class

Public Class runMMs
    Inherits ToolStripMenuItem
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Event Created As EventHandler
    Public Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub
End Class

Public Class runT
    Inherits TextBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runC
    Inherits ComboBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runTP
    Inherits TabControl
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runTPs
    Inherits TabPage
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runRT
    Inherits RichTextBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runTPl
    Inherits ToolStrip
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Sub New()
        MyBase.New()
        AddHandler OverflowButton.DropDown.Opening, Sub() ListOverflow(True)
        AddHandler OverflowButton.DropDown.Closed, Sub() ListOverflow(False)
    End Sub

    ''' <summary>
    ''' Mono lays out the overflow list as a flow of the items' strip sizes, yet draws each item with a
    ''' menu's text margin. While the list is open, each item in it is as wide as the widest line with
    ''' that margin, so it stands on a line of its own, clickable where its text stands; a separator
    ''' shows as the line of the menus.
    ''' </summary>
    Private Sub ListOverflow(ByVal open As Boolean)
        Const MenuMargin As Integer = 35
        Dim width As Integer = Items.Cast(Of ToolStripItem).Max(Function(item) item.GetPreferredSize(Size.Empty).Width) + MenuMargin
        For Each item As ToolStripItem In Items
            Dim listed As Boolean = open AndAlso item.Placement = ToolStripItemPlacement.Overflow
            If item.Text = "|" OrElse item.Text = "————" Then item.Text = If(listed, "————", "|")
            item.AutoSize = Not listed
            If listed Then item.Width = width
        Next
    End Sub

    ''' <summary>
    ''' Mono lays out the overflow while an item that comes back from it still stands there, so the
    ''' item keeps its overflow place; a second pass puts it back in the strip.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        MyBase.OnLayout(e)
    End Sub
End Class

Public Class runMM
    Inherits MenuStrip
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runB
    Inherits Button
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runL
    Inherits ListBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runDP
    Inherits SplitContainer
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runCB
    Inherits CheckBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runPrB
    Inherits ProgressBar
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runTm
    Inherits Timer
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runP
    Inherits Panel
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runLLb
    Inherits LinkLabel
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>The save dialog (the WinForms dialogs can't be inherited, so it holds one).</summary>
Public Class runSD
    Public Dialog As FileDialog = New SaveFileDialog()
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>The open dialog.</summary>
Public Class runOD
    Public Dialog As FileDialog = New OpenFileDialog()
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>A memory cell.</summary>
Public Class runM
    Public Value As String = ""
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>A context menu, in CnMn.</summary>
Public Class runCM
    Public CnMn As New ContextMenuStrip()
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>One of the "_Полезные объекты" helpers (_Текст, _Файлы и папки, _Система, ...).</summary>
Public Class PoleznieObj
    Public Name As String
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Sub New(ByVal name As String)
        Me.Name = name
    End Sub
End Class
