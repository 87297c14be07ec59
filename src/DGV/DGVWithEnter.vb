' Extends DataGridView so that Enter acts as Tab and keyboard entry moves from cell to cell. It
' can also delete the current row on Delete, open a calculator with F4 on numeric cells, number
' the row headers, and start with a fixed count of blank rows. The row count lives in
' DefaultRowsX. Setting DefaultRows or zAutoRowAddition rebuilds the rows through ShowDefaultRows,
' which clears all existing rows first. Enter reaches KeyDown only because IsInputKey claims it as
' an input key.
Imports System.Windows.Forms
Imports System.Drawing

Namespace DGV

    Public Class DGVWithEnter
        Inherits DataGridView

        Public Sub New()
            AllowUserToAddRows = False
            DefaultRows = 1
            ' Removing the handler before adding it keeps exactly one subscription of the Delete
            ' handler on this instance.
            RemoveHandler Me.KeyDown, AddressOf DeleteRow_KeyDown
            AddHandler Me.KeyDown, AddressOf DeleteRow_KeyDown
        End Sub

#Region "Properties"

        Dim DefaultRowsX As Int32 = 0

        ''' <summary>
        ''' Negative values are stored as zero. The Try swallows failures of ShowDefaultRows, such
        ''' as adding rows while the grid has no columns yet, so the count is still stored.
        ''' </summary>
        Property DefaultRows() As Int32
            Set(value As Int32)
                If value < 0 Then
                    DefaultRowsX = 0
                Else
                    DefaultRowsX = value
                End If

                Try
                    ShowDefaultRows()
                Catch
                End Try
            End Set
            Get
                Return DefaultRowsX
            End Get
        End Property

        Dim vDeleteRow As Boolean = False
        Property zDeleteRowOnDelKey As Boolean
            Get
                Return vDeleteRow
            End Get
            Set(value As Boolean)
                vDeleteRow = value
            End Set
        End Property

        Dim vAutoRow As Boolean = True
        ''' <summary>
        ''' True gives one fixed blank row and turns off the grid's own new-row line. False hands
        ''' row adding to the user with no default rows. Either way the current rows are cleared.
        ''' </summary>
        Property zAutoRowAddition As Boolean
            Get
                Return vAutoRow
            End Get
            Set(value As Boolean)
                vAutoRow = value
                If value Then
                    AllowUserToAddRows = False
                    DefaultRows = 1
                Else
                    AllowUserToAddRows = True
                    DefaultRows = 0
                End If
            End Set
        End Property

        Dim vKeyCol As String
        Property zKeyColumnName As String
            Get
                Return vKeyCol
            End Get
            Set(value As String)
                vKeyCol = value
            End Set
        End Property

#End Region


#Region "Events"

        Private Sub Cell_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode = Keys.Enter Then
                ' Marking the key handled keeps the grid from doing its own Enter move to the next
                ' row. The sent Tab moves to the next cell instead.
                e.Handled = True
                SendKeys.Send("{TAB}")
            ElseIf e.KeyCode = Keys.F4 AndAlso TypeOf CurrentCell Is NumCell AndAlso CType(CurrentCell.OwningColumn, NumCol).CalculatorRequired Then
                Dim calc As New OnLineCalculator2
                calc.ShowDialog()
                If CancelCalculation = False And (UCase(TypeName(CurrentCell)) = "NUMEDITINGCONTROL" Or UCase(TypeName(CurrentCell)) = "NUMCELL") Then
                    CurrentCell.Value = CalculatorValue
                End If
            End If
        End Sub

        Private Sub DeleteRow_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
            ' Acts only when zDeleteRowOnDelKey is on and there is a real current row, so the
            ' grid's new-row placeholder is never removed.
            If zDeleteRowOnDelKey AndAlso e.KeyCode = Keys.Delete AndAlso CurrentRow IsNot Nothing AndAlso Not CurrentRow.IsNewRow Then
                Rows.RemoveAt(CurrentRow.Index)
            End If
        End Sub

        ''' <summary>
        ''' Renumbers every row header from 1 on each row entry, skipping the new-row placeholder.
        ''' With three data rows and the placeholder, the headers read 1, 2, 3 and the placeholder's
        ''' header is left untouched.
        ''' </summary>
        Protected Overrides Sub OnRowEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
            If RowHeadersVisible Then
                Dim rowNumber As Integer = 1
                For Each row As DataGridViewRow In Rows
                    If row.IsNewRow Then Continue For
                    row.HeaderCell.Value = rowNumber
                    rowNumber = rowNumber + 1
                Next
            End If
            MyBase.OnRowEnter(e)
        End Sub

        ''' <summary>
        ''' Claiming Enter as an input key lets it reach KeyDown instead of being taken as a dialog
        ''' key by the form.
        ''' </summary>
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter Then
                Return True
            Else
                Return MyBase.IsInputKey(keyData)
            End If
        End Function

        Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
            MyBase.OnLeave(e)
            ' Selection is cleared whenever focus leaves the grid, and any exception from that is
            ' ignored.
            Try
                Me.ClearSelection()
            Catch
            End Try
        End Sub

#End Region

#Region "Functions"

        ''' <summary>
        ''' Clears every row, then adds DefaultRowsX blank rows. Zero leaves the grid empty.
        ''' </summary>
        Sub ShowDefaultRows()
            Me.Rows.Clear()
            If DefaultRowsX > 0 Then
                Me.Rows.Add(DefaultRowsX)
            End If
        End Sub

#End Region

    End Class

End Namespace
