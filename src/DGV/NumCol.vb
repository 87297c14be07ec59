Imports System.Windows.Forms

Namespace DGV

    ''' <summary>
    ''' This column hosts NumCell. Its settings are copied into the editor on each edit start and
    ''' applied again when the cell is left.
    ''' </summary>
    Public Class NumCol
        Inherits DataGridViewColumn

        Private AllowNeg As Boolean = False
        Private Suppress0 As Boolean = False
        Private DP As Integer = 2
        Private MaxLen As Integer = 12
        Dim CalculatorRequiredX As Boolean = True
        Dim TabStopX As Boolean = True
        ''' <summary>
        ''' Both limits start at 0 and NumCell clamps to them on leave. The column needs
        ''' MaximumValue set for values above 0 to be kept.
        ''' </summary>
        Private MinValX As Double = 0
        Private MaxValX As Double = 0

        Public Sub New()
            MyBase.New(New NumCell)
        End Sub

        ''' <summary>
        ''' Returns or sets the minimum accepted value from the Numeric Cell.
        ''' </summary>
        Property MinimumValue() As Double
            Get
                Return MinValX
            End Get
            Set(value As Double)
                MinValX = value
                ' The rule here is Min <= Max: raising the minimum past the maximum drags the
                ' maximum up. For example, with Max 10, setting Min to 20 makes Max 20 as well.
                If Me.MaximumValue < value Then Me.MaximumValue = value
            End Set
        End Property

        ''' <summary>
        ''' Returns or sets the maximum accepted value from the Numeric Cell.
        ''' </summary>
        Property MaximumValue() As Double
            Get
                Return MaxValX
            End Get
            Set(value As Double)
                MaxValX = value
                ' Lowering the maximum below the minimum drags the minimum down to match.
                If Me.MinimumValue > value Then Me.MinimumValue = value
            End Set
        End Property

        ''' <summary>
        ''' Set or get TabStop.
        ''' If False, the cell is skipped when it is entered by keyboard.
        ''' </summary>
        Property TabStop() As Boolean
            Get
                Return TabStopX
            End Get
            Set(value As Boolean)
                TabStopX = value
            End Set
        End Property

        ''' <summary>
        ''' Sets or get the ability of row to accept negative value.
        ''' </summary>
        Property AllowNegative() As Boolean
            Get
                Return AllowNeg
            End Get
            Set(ByVal value As Boolean)
                AllowNeg = value
            End Set
        End Property

        ''' <summary>
        ''' Set or get whether a zero value is shown as a blank cell.
        ''' </summary>
        Property SuppressZero() As Boolean
            Get
                Return Suppress0
            End Get
            Set(ByVal value As Boolean)
                Suppress0 = value
            End Set
        End Property

        ''' <summary>
        ''' Set or get the number of decimal place allowed by the cell.
        ''' </summary>
        Property DecimalPlace() As Integer
            Get
                Return DP
            End Get
            Set(ByVal value As Integer)
                DP = value
            End Set
        End Property

        ''' <summary>
        ''' Set or get the Length of value which can be entered in cell.
        ''' </summary>
        Property MaximumLength() As Integer
            Get
                Return MaxLen
            End Get
            Set(ByVal value As Integer)
                MaxLen = value
            End Set
        End Property

        ''' <summary>
        ''' Set or get whether calculator tool is required when cell is free and user press F4
        ''' </summary>
        Property CalculatorRequired() As Boolean
            Get
                Return CalculatorRequiredX
            End Get
            Set(ByVal value As Boolean)
                CalculatorRequiredX = value
            End Set
        End Property


        ''' <summary>
        ''' Nothing is accepted. Any other template must pass the check against NumCell, or it
        ''' throws.
        ''' </summary>
        Overrides Property CellTemplate() As DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As DataGridViewCell)
                If value IsNot Nothing AndAlso _
                  Not GetType(NumCell).IsAssignableFrom(value.GetType()) Then
                    Throw New InvalidCastException("Must be a NumCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property

        ''' <summary>
        ''' Each custom setting must be copied by hand. The limits go through their setters, which
        ''' adjust each other, and any source pair with Min &lt;= Max ends up copied exactly.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim col As NumCol = CType(MyBase.Clone(), NumCol)
            col.DecimalPlace = DecimalPlace
            col.AllowNegative = AllowNegative
            col.SuppressZero = SuppressZero
            col.MaximumLength = MaximumLength
            col.CalculatorRequired = CalculatorRequired
            col.TabStop = Me.TabStop
            col.MinimumValue = Me.MinimumValue
            col.MaximumValue = Me.MaximumValue
            Return col
        End Function

    End Class

End Namespace
