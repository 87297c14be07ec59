' Defines a grid column whose cells come from a CalendarCell template passed to the base
' constructor. The CellTemplate setter rejects any other cell type, and Clone copies the extra
' TabStop flag onto the copy made by the base column.
Imports System.Windows.Forms
Namespace DGV
    Public Class CalendarColumn
        Inherits DataGridViewColumn
        Private TabStopX As Boolean = True
        Public Property TabStop() As Boolean
            Get
                Return TabStopX
            End Get
            Set(ByVal Value As Boolean)
                TabStopX = Value
            End Set
        End Property

        Public Sub New()
            MyBase.New(New CalendarCell())
        End Sub
        Public Overrides Property CellTemplate() As DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As DataGridViewCell)

                ' Ensure that the cell used for the template is a CalendarCell.
                If value IsNot Nothing AndAlso _
                    Not GetType(CalendarCell).IsAssignableFrom(value.GetType()) _
                    Then
                    ' Nothing is let through, so the template can be cleared. A subclass of
                    ' CalendarCell also passes, because IsAssignableFrom accepts derived types.
                    Throw New InvalidCastException("Must be a CalendarCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property
        Public Overrides Function Clone() As Object
            Dim dataGridViewColumn As CalendarColumn = _
                DirectCast(MyBase.Clone(), CalendarColumn)
            dataGridViewColumn.TabStop = TabStop
            Return dataGridViewColumn
        End Function
    End Class
End Namespace
