' A date-entry user control built from a masked text box and a small button that opens a month
' calendar in a borderless pop-up form. SetFormat turns the chosen field layout (dtFormat) and
' separator (sMask) into both the input mask and the display format. Most writes to the box go
' through that display format. Focus entry and exit swap the box colours and may refill an empty
' box. The box's Validating handler then enforces the validation mode and the range sDate to
' eDate. The date getters also replace the application's current culture with a copy whose date
' separator matches sMask, so later date parsing anywhere in the application uses that separator.
Imports System
Imports System.ComponentModel
Imports System.Reflection.Assembly
Imports System.Windows.Forms
Imports System.Drawing
Public Class NextDateControl
    Inherits UserControl
    Public WithEvents txt As New MaskedTextBox
    Dim zSayFormat As String = "dd/MM/yyyy"
    Dim ProjectName As String = ""
    Dim btn As New Button
    Dim mCal As MonthCalendar
    ''' <summary>
    ''' Lower bound for validation, and the value written into an empty box on leave when the mode
    ''' is AlwaysValidate.
    ''' </summary>
    Dim sDate As Date = New Date(1953, 4, 1)
    Dim eDate As Date = New Date(2098, 3, 31)
    Dim sTxt As String = ""
    ''' <summary>
    ''' Recomputed only in OnTextLeave, as "the mask is not complete", and read by OnValiDate and by
    ''' the pop-up to decide whether the box holds a usable date.
    ''' </summary>
    Private mEmptyDate As Boolean = False
    ''' <summary>
    ''' Last date parsed or assigned through zDateValue; it starts as today.
    ''' </summary>
    Dim dDate As Date = Today.Date
    Dim pop As Form
    Enum ValidateType
        AlwaysValidate
        ValidateWhenNotEmptyDate
        NeverValidate
    End Enum
    Enum eDateFormat
        ddMMyy
        ddMMyyyy
    End Enum
    Enum eMaskSeparator
        Hyphen
        Slash
        Dot
    End Enum
    Dim valType As ValidateType = ValidateType.AlwaysValidate
    Dim dtFormat As eDateFormat = eDateFormat.ddMMyy

    Dim valMsg As String = "Date cannot be left Blank!"
    Dim sMask As eMaskSeparator = eMaskSeparator.Hyphen
    Dim NormalForeColorX As Color = Color.Black
    Dim NormalBackColorX As Color = Color.Ivory
    Dim FocusBackColorX As Color = Color.Black
    Dim FocusForeColorX As Color = Color.White
    ''' <summary>
    ''' Scratch copy of the current culture; the date getters fill it and then install it as
    ''' Application.CurrentCulture.
    ''' </summary>
    Dim MyDate As Globalization.CultureInfo
    Dim txtMask As String = ""

    ''' <summary>
    ''' Set when focus left while the form's last key was Escape, so that OnMskKeyPress swaps out
    ''' the next typed character.
    ''' </summary>
    Dim FirstTimeEnter As Boolean = False
    Private LabelNameX As New Label
    Dim OldLabelFontColor As Color
    ''' <summary>
    ''' Label that turns blue while the box has focus and gets its previous colour back on lost
    ''' focus; a label with empty text is left alone, as the default label is.
    ''' </summary>
    Public Property LabelNameForColourChange() As Label
        Get
            Return LabelNameX
        End Get
        Set(ByVal value As Label)
            LabelNameX = value
        End Set
    End Property
    Private Sub txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.GotFocus
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            OldLabelFontColor = LabelNameX.ForeColor
            LabelNameX.ForeColor = Color.Blue
        End If
    End Sub

    Private Sub txt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.LostFocus
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            LabelNameX.ForeColor = OldLabelFontColor
        End If
    End Sub

    ''' <summary>
    ''' SetFormat runs first so txtMask and zSayFormat already match the defaults (two-digit year,
    ''' hyphen) before the mask and today's date are put into the box. Each RemoveHandler before
    ''' AddHandler keeps a handler from being attached twice.
    ''' </summary>
    Public Sub New()
        SetFormat()
        With Me.txt
            .Text = Format(Today.Date, zSayFormat)
            .ResetOnPrompt = True
            .ResetOnSpace = True
            .AllowPromptAsInput = True
            .Mask = txtMask
            .Dock = DockStyle.Left
            .PromptChar = " "
            .InsertKeyMode = InsertKeyMode.Overwrite
            .ForeColor = NormalForeColorX
            .BackColor = NormalBackColorX
        End With
        mEmptyDate = False
        RemoveHandler txt.Validating, AddressOf OnValiDate
        AddHandler txt.Validating, AddressOf OnValiDate

        RemoveHandler txt.KeyDown, AddressOf OnTextKeyDown
        AddHandler txt.KeyDown, AddressOf OnTextKeyDown

        RemoveHandler txt.KeyPress, AddressOf OnMskKeyPress
        AddHandler txt.KeyPress, AddressOf OnMskKeyPress

        ' Enter and Leave are taken from the user control itself, not from the box, so they fire
        ' when focus crosses the whole control.
        RemoveHandler Me.Enter, AddressOf OnTextEnter
        AddHandler Me.Enter, AddressOf OnTextEnter

        RemoveHandler Me.Leave, AddressOf OnTextLeave
        AddHandler Me.Leave, AddressOf OnTextLeave

        RemoveHandler txt.TextChanged, AddressOf OnTextChange
        AddHandler txt.TextChanged, AddressOf OnTextChange

        With btn
            .Dock = DockStyle.Right
            .TabStop = False
            .Size = New Size(16, Me.Height)
            .Location = New Point(Me.Left + Me.Width, Me.Top)
            .Font = New Font("Wingdings 3", 5, FontStyle.Regular)
            .FlatStyle = FlatStyle.Flat
            .ForeColor = Color.SteelBlue
            .Text = "q"
            .FlatAppearance.BorderSize = 0
        End With
        Me.Font = New Font("Arial", 8, FontStyle.Regular)
        Me.BackColor = NormalBackColorX
        ' Only the starting size; OnResize later pins the height to the box height.
        Me.Height = txt.Height + 5
        Me.Width = txt.Width
        Me.Controls.Add(txt)
        ' The button opens the pop-up calendar, as F1 in the box does.
        Me.Controls.Add(btn)
        AddHandler btn.Click, AddressOf ButtonClick
        txt.SelectionStart = 0
    End Sub
    ''' <summary>
    ''' The box gets only the name and size of the new font, so bold or italic set on the control do
    ''' not reach it; the control height then follows the box.
    ''' </summary>
    Overrides Property Font() As System.Drawing.Font
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            txt.Font = New Font(value.Name, value.Size, FontStyle.Regular)
            Me.Height = txt.Height
        End Set
        Get
            Return MyBase.Font
        End Get
    End Property
    Public Property zValidationMessage() As String
        Get
            Return valMsg
        End Get

        Set(ByVal Value As String)
            valMsg = Value
        End Set
    End Property
    Public Property zProjectName() As String
        Get
            Return ProjectName
        End Get

        Set(ByVal Value As String)
            ProjectName = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter converts the box text using the installed culture, formats it with zSayFormat and
    ''' converts it again. If that fails, it returns the default Date value and leaves dDate
    ''' unchanged. Only the separator is replaced; the day and month order still comes from the
    ''' culture's own date pattern.
    ''' </summary>
    Public Property zDateValue() As Date
        Get
            MyDate = Application.CurrentCulture.Clone
            Select Case sMask
                Case eMaskSeparator.Slash
                    MyDate.DateTimeFormat.DateSeparator = "/"
                Case eMaskSeparator.Hyphen
                    MyDate.DateTimeFormat.DateSeparator = "-"
                Case eMaskSeparator.Dot
                    MyDate.DateTimeFormat.DateSeparator = "."
            End Select
            Application.CurrentCulture = MyDate
            Dim locDate As Date
            Try
                dDate = CDate(Format(Convert.ToDateTime(txt.Text), zSayFormat))
                Return dDate
            Catch
            End Try
            Return locDate
        End Get

        Set(ByVal Value As Date)
            dDate = Value
            txt.Text = Format(dDate, zSayFormat)
        End Set
    End Property
    ''' <summary>
    ''' The setter writes the box first, which raises TextChanged and updates sTxt, so sTxt already
    ''' holds the new text when it is converted. A value that does not convert stays in the box as
    ''' given.
    ''' </summary>
    Public Property zTextValue() As String
        Get
            Return txt.Text
        End Get

        Set(ByVal Value As String)
            txt.Text = Value
            Try
                zDateValue = CDate(Format(Convert.ToDateTime(sTxt.Trim), zSayFormat))
            Catch ex As Exception
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Reflects the state found at the last Leave, not the current box contents.
    ''' </summary>
    Public Property zEmptyDate() As Boolean
        Get
            Return mEmptyDate
        End Get

        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Reading either bound also installs the separator-adjusted culture, just as zDateValue does.
    ''' </summary>
    Public Property zMinDate() As Date
        Get
            MyDate = Application.CurrentCulture.Clone
            Select Case sMask
                Case eMaskSeparator.Slash
                    MyDate.DateTimeFormat.DateSeparator = "/"
                Case eMaskSeparator.Hyphen
                    MyDate.DateTimeFormat.DateSeparator = "-"
                Case eMaskSeparator.Dot
                    MyDate.DateTimeFormat.DateSeparator = "."
            End Select
            Application.CurrentCulture = MyDate
            Return sDate
        End Get

        Set(ByVal Value As Date)
            sDate = Value
        End Set
    End Property

    Public Property zMaxDate() As Date
        Get
            MyDate = Application.CurrentCulture.Clone
            Select Case sMask
                Case eMaskSeparator.Slash
                    MyDate.DateTimeFormat.DateSeparator = "/"
                Case eMaskSeparator.Hyphen
                    MyDate.DateTimeFormat.DateSeparator = "-"
                Case eMaskSeparator.Dot
                    MyDate.DateTimeFormat.DateSeparator = "."
            End Select
            Application.CurrentCulture = MyDate
            Return eDate
        End Get

        Set(ByVal Value As Date)
            eDate = Value
        End Set
    End Property

    Public Property zValidationWith() As ValidateType
        Get
            Return valType
        End Get

        Set(ByVal Value As ValidateType)
            valType = Value
        End Set
    End Property
    ''' <summary>
    ''' The mask and format change first. The old text is then converted again, written back in the
    ''' new format, and stored through zDateValue. Text that does not convert is kept.
    ''' </summary>
    Public Property zDateFormat() As eDateFormat
        Get
            Return dtFormat
        End Get
        Set(ByVal Value As eDateFormat)
            dtFormat = Value
            SetFormat()
            Dim oVal As Object = txt.Text
            Try
                txt.Text = Format(Convert.ToDateTime(oVal), zSayFormat)
                zDateValue = CDate(Format(Convert.ToDateTime(oVal), zSayFormat))
            Catch
            End Try
        End Set
    End Property

    Public Property zMask() As eMaskSeparator
        Get
            Return sMask
        End Get
        Set(ByVal Value As eMaskSeparator)
            sMask = Value
            SetFormat()
            Try
                txt.Text = Format(Convert.ToDateTime(txt.Text.Trim), zSayFormat)
            Catch

            End Try
        End Set
    End Property
    Public Property zNormalForeColor() As Color
        Get
            Return NormalForeColorX
        End Get
        Set(ByVal Value As Color)
            NormalForeColorX = Value
            txt.ForeColor = NormalForeColorX

        End Set
    End Property

    Public Property zNormalBackColor() As Color
        Get
            Return NormalBackColorX
        End Get
        Set(ByVal Value As Color)
            NormalBackColorX = Value
            txt.BackColor = NormalBackColorX
        End Set
    End Property
    ''' <summary>
    ''' Focus colours are stored only; they take effect at the next Enter, unlike the normal
    ''' colours, which are applied to the box at once.
    ''' </summary>
    Public Property zFocusBackColor() As Color
        Get
            Return FocusBackColorX
        End Get
        Set(ByVal Value As Color)
            FocusBackColorX = Value
        End Set
    End Property
    Public Property zFocusForeColor() As Color
        Get
            Return FocusForeColorX
        End Get
        Set(ByVal Value As Color)
            FocusForeColorX = Value
        End Set
    End Property
    ''' <summary>
    ''' Each digit slot in the mask is a required "0", so MaskCompleted is true only when every slot
    ''' is filled. For example, ddMMyyyy with Dot gives mask "00.00.0000" and format "dd.MM.yyyy",
    ''' so 5 March 2024 shows as "05.03.2024".
    ''' </summary>
    Private Sub SetFormat()
        If dtFormat = eDateFormat.ddMMyyyy Then
            Select Case sMask
                Case eMaskSeparator.Hyphen
                    txtMask = "00-00-0000"
                    zSayFormat = "dd-MM-yyyy"
                Case eMaskSeparator.Slash
                    txtMask = "00/00/0000"
                    zSayFormat = "dd/MM/yyyy"
                Case eMaskSeparator.Dot
                    txtMask = "00.00.0000"
                    zSayFormat = "dd.MM.yyyy"
            End Select
        Else
            Select Case sMask
                Case eMaskSeparator.Hyphen
                    txtMask = "00-00-00"
                    zSayFormat = "dd-MM-yy"
                Case eMaskSeparator.Slash
                    txtMask = "00/00/00"
                    zSayFormat = "dd/MM/yy"
                Case eMaskSeparator.Dot
                    txtMask = "00.00.00"
                    zSayFormat = "dd.MM.yy"
            End Select
        End If
        txt.Mask = txtMask
        ' Text that does not convert, such as an empty box, stays as it is.
        Try
            txt.Text = Format(Convert.ToDateTime(txt.Text.Trim), zSayFormat)
        Catch
        End Try
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        Me.Height = txt.Height
        ' The box width leaves room for the 16-pixel button docked on the right.
        txt.Width = Me.Width - btn.Width
    End Sub
    ''' <summary>
    ''' Any earlier pop-up is disposed and a new one is built on each click. The whole routine is
    ''' wrapped in a Try with an empty Catch, so a failure simply leaves no calendar shown.
    ''' </summary>
    Private Sub ButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not pop Is Nothing Then
                If Not pop.IsDisposed Then pop.Dispose()
                pop = Nothing
            End If

            pop = New Form
            With pop
                .ShowInTaskbar = False
                .FormBorderStyle = FormBorderStyle.None
                .StartPosition = FormStartPosition.Manual
                .WindowState = FormWindowState.Normal
                RemoveHandler .Deactivate, AddressOf OnParentClick
                ' Deactivate hides the pop-up when the user clicks anywhere outside it.
                AddHandler .Deactivate, AddressOf OnParentClick
                .KeyPreview = True
                AddHandler .KeyDown, AddressOf OnPopKeyDown
            End With
            'show the calendar
            mCal = New MonthCalendar
            mCal.MaxSelectionCount = 1
            ' The calendar starts from the box value only when the mask is complete and the box
            ' was not flagged empty. A value that does not convert leaves the calendar's default
            ' selection. TodayDate is moved to that selection so the highlighted day marks the
            ' current value.
            If Not mEmptyDate AndAlso txt.MaskCompleted Then
                Try
                    mCal.SelectionStart = txt.Text
                Catch
                End Try
                mCal.TodayDate = mCal.SelectionStart.Date
            End If
            RemoveHandler mCal.DateSelected, AddressOf mCal_DateSelected
            AddHandler mCal.DateSelected, AddressOf mCal_DateSelected
            RemoveHandler mCal.KeyDown, AddressOf mCal_KeyDown
            AddHandler mCal.KeyDown, AddressOf mCal_KeyDown
            pop.Controls.Add(mCal)
            pop.Size = mCal.Size
            ' MyLocation adds up offsets up to and including the top-level form, giving an
            ' approximate screen position. Fixed limits then move the pop-up left or above. For
            ' example, X=950 and Width=100 give 954+100 > 1000, so the left edge becomes
            ' 950+100+4-500 = 554. Y=700 and Height=20 give 750+100 > 750, so the top becomes
            ' 700-300+30 = 430.
            Dim tmp As Integer = MyLocation.X + 4
            Dim tmp1 As Integer = MyLocation.Y + Me.Height + 30
            If tmp + 100 > 1000 Then tmp = MyLocation.X + Me.Width + 4 - 500
            If tmp1 + 100 > 750 Then tmp1 = MyLocation.Y - 300 + 30
            pop.Top = tmp1
            pop.Left = tmp
            pop.Show()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hides rather than disposes; the next ButtonClick disposes the old form.
    ''' </summary>
    Private Sub OnParentClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            pop.Visible = False
            txt.Focus()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub mCal_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs)
        txt.Text = Format(mCal.SelectionStart.Date, zSayFormat)
        pop.Visible = False
    End Sub
    ''' <summary>
    ''' Because the pop-up has KeyPreview on, OnPopKeyDown sees Enter first and closes the pop-up.
    ''' This handler then writes the same date again.
    ''' </summary>
    Private Sub mCal_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            txt.Text = Format(mCal.SelectionStart.Date, zSayFormat)
        End If
    End Sub
    Private Sub OnPopKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Escape closes the pop-up without changing the box.
        If e.KeyCode = Keys.Escape Then
            pop.KeyPreview = False
            OnParentClick(Me, e)
        ElseIf e.KeyCode = Keys.Enter Then
            txt.Text = Format(mCal.SelectionStart.Date, zSayFormat)
            OnParentClick(Me, e)
        End If
    End Sub
    ''' <summary>
    ''' Focus moves into the box and the caret goes to the first mask position.
    ''' </summary>
    Private Sub OnTextEnter(ByVal sender As Object, ByVal e As EventArgs)
        Try
            txt.BackColor = FocusBackColorX
            txt.ForeColor = FocusForeColorX
            txt.Focus()
            txt.SelectionStart = 0
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OnTextLeave(ByVal sender As Object, ByVal e As EventArgs)
        txt.BackColor = NormalBackColorX
        txt.ForeColor = NormalForeColorX
        txt.SelectionStart = 0
        ' In AlwaysValidate mode an incomplete box is refilled with the lower bound, which then
        ' passes the range check. Every other mode clears the box.
        mEmptyDate = Not txt.MaskCompleted
        If mEmptyDate Then
            Select Case valType
                Case ValidateType.AlwaysValidate
                    txt.Text = Format(Convert.ToDateTime(sDate), zSayFormat)
                Case Else
                    txt.Text = ""
            End Select
        End If
        Try
            ' MyForm is untyped, so LastKeyEvent is looked up at run time on the host form. If the
            ' form has no such member, the Catch leaves FirstTimeEnter as it was.
            Dim MyForm
            MyForm = Me.FindForm
            If MyForm.LastKeyEvent.KeyCode = Keys.Escape Then
                FirstTimeEnter = True
            Else
                FirstTimeEnter = False
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Public and overridable so a derived control can extend it; it keeps sTxt equal to the box
    ''' text for zTextValue.
    ''' </summary>
    Public Overridable Sub OnTextChange(ByVal sender As Object, ByVal e As EventArgs)
        sTxt = txt.Text
    End Sub
    Private Sub OnTextKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.F1 Then btn.PerformClick()
    End Sub
    Private Sub OnMskKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If FirstTimeEnter Then
            FirstTimeEnter = False
            e.KeyChar = ""
        End If
    End Sub
    ''' <summary>
    ''' A disabled control is never checked. Setting Cancel keeps focus in the box. Incomplete or
    ''' unparseable text is rejected silently, while an out-of-range date shows valMsg titled with
    ''' ProjectName unless the message is empty. Both bounds are inclusive, so with the defaults 1
    ''' April 1953 itself passes and 31 March 2098 is the last accepted day. Two-digit years are
    ''' expanded by the culture's calendar rules before the comparison.
    ''' </summary>
    Private Sub OnValiDate(ByVal sender As Object, ByVal e As CancelEventArgs)
        If Not Me.Enabled Then Exit Sub
        Select Case valType
            Case ValidateType.AlwaysValidate
                If Not (txt.MaskCompleted And IsDate(txt.Text)) Then
                    e.Cancel = True
                    Exit Sub
                End If
                If Convert.ToDateTime(txt.Text) < sDate Or Convert.ToDateTime(txt.Text) > eDate Then
                    ' Appending "" turns a Nothing message into an empty string, so no box is
                    ' shown for it.
                    If (valMsg & "") <> "" Then
                        MsgBox(valMsg, MsgBoxStyle.Critical, ProjectName)
                    End If
                    e.Cancel = True
                    Exit Sub
                End If
            Case ValidateType.ValidateWhenNotEmptyDate
                If mEmptyDate Then Exit Sub
                If Not (txt.MaskCompleted And IsDate(txt.Text)) Then
                    e.Cancel = True
                    Exit Sub
                End If
                If Convert.ToDateTime(txt.Text) < sDate Or Convert.ToDateTime(txt.Text) > eDate Then
                    If (valMsg & "") <> "" Then
                        MsgBox(valMsg, MsgBoxStyle.Critical, ProjectName)
                    End If
                    e.Cancel = True
                    Exit Sub
                End If
            ' No range check here; only non-empty text that is not a date is refused.
            Case ValidateType.NeverValidate
                If Not mEmptyDate Then
                    If Not IsDate(txt.Text) Then
                        e.Cancel = True
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Walks up the parents, adding each one's Top and Left, until it reaches a control whose Name
    ''' equals the top-level control's name. A control without a parent makes the late-bound access
    ''' fail, and that failure is caught by ButtonClick.
    ''' </summary>
    Private Function MyLocation() As Point
        Dim y As Integer = Me.Top
        Dim x As Integer = Me.Left
        Dim o
        o = Me
        Do
            o = o.parent
            y += o.top
            x += o.left
        Loop Until o.name = Me.TopLevelControl.Name
        Return New Point(x, y)
    End Function
End Class
