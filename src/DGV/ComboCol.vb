' Defines a grid column built on a ComboCell template that also carries settings for its cells: a
' list of item strings, a maximum input length (12 by default), a default selected index (-1 by
' default) and a TabStop flag. The CellTemplate setter accepts only ComboCell-derived cells or
' Nothing, and Clone copies the extra settings onto the new column.
Imports System.Collections.ObjectModel
Imports System.Windows.Forms

Namespace DGV
    Public Class ComboCol
        Inherits DataGridViewColumn
        Private MaxLen As Integer = 12
        Private ItemsX As New Collection(Of String)
        Private DefaultSelectedIndexX As Integer = -1
        Private TabStopX As Boolean = True
        Public Property TabStop() As Boolean
            Get
                Return TabStopX
            End Get
            Set(ByVal Value As Boolean)
                TabStopX = Value
            End Set
        End Property

        Public Property Items() As Collection(Of String)
            Get
                Return ItemsX
            End Get
            Set(ByVal Value As Collection(Of String))
                ' The setter replaces the reference rather than copying items, so several columns
                ' can hold the same collection.
                ItemsX = Value
            End Set
        End Property

        Public Sub New()
            MyBase.New(New ComboCell())
        End Sub
        Public Property MaxInputLength() As Integer
            Get
                Return MaxLen
            End Get
            Set(ByVal value As Integer)
                MaxLen = value
            End Set
        End Property
        Public Property DefaultSelectedIndex() As Integer
            Get
                Return DefaultSelectedIndexX
            End Get
            Set(ByVal value As Integer)
                DefaultSelectedIndexX = value
            End Set
        End Property
        Public Overrides Property CellTemplate() As DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As DataGridViewCell)

                ' Ensure that the cell used for the template is a ComboCell.
                If value IsNot Nothing AndAlso _
                    Not GetType(ComboCell).IsAssignableFrom(value.GetType()) _
                    Then
                    ' Nothing is let through, so the template can be cleared. Derived cell types
                    ' pass the IsAssignableFrom check.
                    Throw New InvalidCastException("Must be a ComboCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property
        Public Overrides Function Clone() As Object
            Dim dataGridViewColumn As ComboCol = _
                DirectCast(MyBase.Clone(), ComboCol)
            dataGridViewColumn.MaxInputLength = Me.MaxInputLength
            ' Only the reference is copied, so the clone and this column share one Items
            ' collection, and an item added through either shows in both.
            dataGridViewColumn.Items = Me.Items
            dataGridViewColumn.DefaultSelectedIndex = Me.DefaultSelectedIndex
            dataGridViewColumn.TabStop = Me.TabStop
            Return dataGridViewColumn
        End Function
    End Class
End Namespace
