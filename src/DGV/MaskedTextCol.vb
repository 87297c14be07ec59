Imports System.Windows.Forms
Imports System.Drawing

Namespace DGV

    ''' <summary>
    ''' This column hosts MaskedTextCell. Its settings are read by the cell each time editing
    ''' starts.
    ''' </summary>
    Public Class MaskedTextCol
        Inherits DataGridViewColumn

        ''' <summary>
        ''' This caps the editing control's MaxLength, 12 characters by default.
        ''' </summary>
        Dim MaxLen As Integer = 12
        Dim TabStopX As Boolean = True
        Dim pwd As Char = ""
        Dim msk As String = "00-00"
        Dim mskVal As String = "12-50"
        Dim mskPrompt As String = " "

        Public Sub New()
            MyBase.New(New MaskedTextCell)
        End Sub

#Region "Properties"

        ''' <summary>
        ''' Gets or sets whether user can tabstop to control but still can enter data.
        ''' </summary>
        Property TabStop() As Boolean
            Get
                Return TabStopX
            End Get
            Set(ByVal value As Boolean)
                TabStopX = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets mx length of the character which a control can store.
        ''' </summary>
        Property MaxInputLength() As Integer
            Get
                Return MaxLen
            End Get
            Set(value As Integer)
                MaxLen = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets Passwordchar to visible at the place of original character
        ''' </summary>
        Property PasswordChar() As Char
            Get
                Return pwd
            End Get
            Set(value As Char)
                pwd = value
            End Set
        End Property


        ''' <summary>
        ''' Nothing is accepted. Any other template must pass the check against MaskedTextCell, or
        ''' it throws before the base template is replaced.
        ''' </summary>
        Overrides Property CellTemplate() As DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(value As DataGridViewCell)
                If value IsNot Nothing AndAlso _
                  Not GetType(MaskedTextCell).IsAssignableFrom(value.GetType()) Then
                    Throw New InvalidCastException("Must be a TextCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property

        ''' <summary>
        ''' Generate mask for a control.
        ''' </summary>
        Property zMask() As String
            Get
                Return msk
            End Get
            Set(value As String)
                msk = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets PromptChar to a control.
        ''' </summary>
        Property zPromptChar() As Char
            Get
                Return mskPrompt
            End Get
            Set(value As Char)
                mskPrompt = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets MaxMaskValue ot a control.
        ''' </summary>
        Property zMaxMaskValue() As String
            Get
                Return mskVal
            End Get
            Set(value As String)
                mskVal = value
            End Set
        End Property

        ''' <summary>
        ''' Clones the column.
        ''' </summary>
        Overrides Function Clone() As Object
            ' The base Clone copies only standard column state. Every custom setting has to be
            ' copied here, or copied columns silently revert to the defaults.
            Dim col As MaskedTextCol = CType(MyBase.Clone, MaskedTextCol)
            col.MaxInputLength = MaxInputLength
            col.TabStop = TabStop
            col.PasswordChar = PasswordChar
            col.zMask = zMask
            col.zMaxMaskValue = zMaxMaskValue
            col.zPromptChar = zPromptChar
            Return col
        End Function

#End Region
    End Class

End Namespace
