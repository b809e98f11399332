Option Strict On
Option Explicit On 

Imports ContactManager
Imports System.ComponentModel

Namespace Global.Controls
Public Class TextBoxColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn
    ''' <summary>
    ''' Empty override, so cells in this column never open an editor when clicked or typed into.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub
End Class

' Modified DataGrid to allow selecting of rows
Public NotInheritable Class SelectionGrid
    Inherits System.Windows.Forms.DataGrid

    ''' <summary>
    ''' Set only by clicks over a cell, so these stay Nothing until the first such press and
    ''' release.
    ''' </summary>
    Private mouseDN_rowInfo As System.Windows.Forms.DataGrid.HitTestInfo
    Private mouseUP_rowInfo As System.Windows.Forms.DataGrid.HitTestInfo
    Dim al As New ArrayList

    ' Select a row
    Public Sub ScrollToRow(ByVal theRow As Integer)
        ' Provide a reasonable error handler
        On Error Resume Next

        ' Make sure we have something to do
        If Me.DataSource Is Nothing Then Exit Sub

        ' Simulate a mouse click to select a row
        ' infact, simulate a scroll event because that not only selects a row,
        ' should the row be not currently visible the datagrid will also scroll
        ' to theRow
        Me.GridVScrolled(Me, New System.Windows.Forms.ScrollEventArgs(System.Windows.Forms.ScrollEventType.LargeIncrement, theRow))
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Retrieve the area of the grid that was clicked
        Dim point As System.Drawing.Point = New System.Drawing.Point(e.X, e.Y), rowInfo As HitTestInfo
        MyBase.OnMouseDown(e)

        rowInfo = Me.HitTest(point)

        ' find out the region on which the user clicked
        Try
            ' if he clicked inside a cell 
            ' then do nothing (for example: start editing)

            If rowInfo.Type = HitTestType.Cell Then
                ' Recorded even when selection is off, so a later mouse-up can still unselect the
                ' pressed row.
                Me.mouseDN_rowInfo = rowInfo
                If SelectionEnabled Then
                    CurrentCell = New DataGridCell(rowInfo.Row, rowInfo.Column)
                    Me.Select(rowInfo.Row)
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Mono's DataGrid starts editing its current cell when it gets the focus, also when it has no
    ''' rows (no data source, or an empty one), and then fails to find that cell; and it ends the
    ''' edit of its data source when it loses the focus, also when it has none.
    ''' It also gives the focus to its current cell's editor when its list changes, while the user
    ''' types into a search box beside it; the .NET Framework's grid leaves the focus there. A click,
    ''' the keyboard or Focus enters with a button down or with the grid itself active.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        If Me.ListManager Is Nothing OrElse Me.ListManager.Count = 0 Then Exit Sub
        Dim typedInto As Control = FocusedControl(Me.FindForm())
        If Control.MouseButtons = MouseButtons.None AndAlso Me.FindForm().ActiveControl IsNot Me AndAlso typedInto IsNot Nothing Then
            ' Focus does nothing here: the box still has the keyboard focus.
            Me.FindForm().ActiveControl = typedInto
            Exit Sub
        End If
        MyBase.OnEnter(e)
    End Sub

    Private Shared Function FocusedControl(ByVal parent As Control) As Control
        For Each child As Control In parent.Controls
            If child.Focused Then Return child
            Dim focused As Control = FocusedControl(child)
            If focused IsNot Nothing Then Return focused
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Mono's DataGrid moves to the first row of a list that grows from no rows before it makes its
    ''' rows, fails there, and from then on ignores every CurrentCell set. Told first, this grid
    ''' binds its list again, which makes the rows.
    ''' </summary>
    Private boundList As CurrencyManager
    Private binding As Boolean

    Protected Overrides Sub OnDataSourceChanged(ByVal e As System.EventArgs)
        MyBase.OnDataSourceChanged(e)
        If binding Then Exit Sub
        binding = True
        If boundList IsNot Nothing Then RemoveHandler boundList.PositionChanged, AddressOf OnListMoving
        boundList = Me.ListManager
        If boundList IsNot Nothing Then
            AddHandler boundList.PositionChanged, AddressOf OnListMoving
            ' Bound again, the grid's own handler comes after this one.
            Me.SetDataBinding(Me.DataSource, Me.DataMember)
        End If
        binding = False
    End Sub

    Private Sub OnListMoving(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.VisibleRowCount > 0 OrElse Me.ListManager.Count = 0 Then Exit Sub
        Dim source As Object = Me.DataSource, member As String = Me.DataMember
        Me.SetDataBinding(Nothing, "")
        Me.SetDataBinding(source, member)
    End Sub

    ''' <summary>Mono's DataGrid fails to set its current cell when its list has no rows; the .NET Framework's leaves it.</summary>
    Public Shadows Property CurrentCell() As DataGridCell
        Get
            Return MyBase.CurrentCell
        End Get
        Set(ByVal Value As DataGridCell)
            If Me.ListManager Is Nothing OrElse Me.ListManager.Count = 0 Then Exit Property
            MyBase.CurrentCell = Value
        End Set
    End Property

    ''' <summary>Mono's DataGrid keeps the highlight of its rows when it is bound to another list, and fails on the next click when it clears the highlight of a row that list does not hold; the .NET Framework's makes new rows, which have none.</summary>
    Public Shadows Property DataSource() As Object
        Get
            Return MyBase.DataSource
        End Get
        Set(ByVal Value As Object)
            Me.ResetSelection()
            MyBase.DataSource = Value
        End Set
    End Property

    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        If Me.ListManager Is Nothing Then Exit Sub
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' After arrow or other keys move the current cell, the highlight follows it while
        ' selection is enabled; an empty list has no row to highlight.
        If Not SelectionEnabled OrElse Me.ListManager Is Nothing OrElse Me.ListManager.Count = 0 Then Exit Sub
        Me.Select(Me.CurrentCell.RowNumber)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim point As New System.Drawing.Point(e.X, e.Y)
        Dim rowInfo As HitTestInfo
        MyBase.OnMouseUp(e)

        ' Save the cell on which the user did the mouse up.
        rowInfo = MyBase.HitTest(point)

        ' find out the region on which the user clicked
        Try
            ' if he clicked inside a cell 
            ' then do nothing (for example: start editing)
            If rowInfo.Type = HitTestType.Cell Then
                Me.mouseUP_rowInfo = rowInfo
                ' The current cell follows every cell click, whether or not SelectionEnabled is
                ' set.
                Me.CurrentCell = New DataGridCell(rowInfo.Row, rowInfo.Column)
                If SelectionEnabled Then
                    ' Clears the highlight on the row where the press started, so a drag from one
                    ' row to another leaves only the release row highlighted.
                    If Me.mouseDN_rowInfo IsNot Nothing Then UnSelect(Me.mouseDN_rowInfo.Row)
                    Me.Select(rowInfo.Row)
                End If
            End If
        Catch
        End Try
    End Sub

    Private mSelectionEnabled As Boolean

    ''' <summary>
    ''' Hidden from the designer property grid.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property SelectionEnabled() As Boolean
        Get
            SelectionEnabled = mSelectionEnabled
        End Get
        Set(ByVal Value As Boolean)
            mSelectionEnabled = Value
            ' Enabling highlights the row of the last mouse-up over a cell, or row 0 if there has
            ' been none yet.
            If mSelectionEnabled Then
                If Not mouseUP_rowInfo Is Nothing Then
                    Me.Select(mouseUP_rowInfo.Row)
                Else
                    ' Row 0 may not exist, as with an empty grid, so the error is swallowed.
                    Try
                        Me.Select(0)
                    Catch

                    End Try
                End If
            Else
                If Not mouseUP_rowInfo Is Nothing Then
                    UnSelect(mouseUP_rowInfo.Row)
                Else
                    Try
                        UnSelect(0)
                    Catch

                    End Try
                End If
            End If
        End Set
    End Property

End Class
End Namespace
