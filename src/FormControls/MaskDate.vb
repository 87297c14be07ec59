' Turns a masked text box into a day-month-year date entry box whose input mask and display format
' come from two settings: a two- or four-digit year and a separator. SetFormat derives both
' strings and re-renders the current text, so the format and separator setters keep the same date
' while changing its layout. On Leave an incomplete entry is filled with the minimum date or
' cleared, depending on the validation mode, and then Validating checks it against the minimum and
' maximum dates. F1 opens a borderless pop-up form around a fresh MonthCalendar. An optional side
' button shows a second, reusable MonthCalendar on the parent. Focus events swap colours, recolour
' a linked label and toggle the top-level form's KeyPreview.
Imports System.ComponentModel

Namespace FormControls

Public Class MaskDate
    Inherits MaskedTextBox

    ''' <summary>
    ''' Display format passed to Format; the constructor's SetFormat call replaces this initial
    ''' value before any text is shown.
    ''' </summary>
    Dim zSayFormat As String = "dd/MMM/yyyy"
    Dim ProjectName As String = ""
    Dim mCal As MonthCalendar    'declare mcal
    ''' <summary>
    ''' Lower bound checked by OnValiDate, and the text OnTextLeave writes into an incomplete box
    ''' under AlwaysValidate.
    ''' </summary>
    Dim sDate As DateTime = New DateTime(1970, 4, 1)       'set lowerlimit date is 01/04/1970
    Dim eDate As DateTime = New DateTime(2069, 3, 31)       'end extreme date is 31/03/2069
    ''' <summary>
    ''' Copy of Text kept by OnTextChange; the zTextValue setter reads it right after assigning
    ''' Text.
    ''' </summary>
    Dim sTxt As String = ""                'start date text
    ''' <summary>
    ''' Recomputed only in OnTextLeave from MaskCompleted; OnValiDate and ButtonClick read it.
    ''' </summary>
    Dim mEmptyDate As Boolean = False      'false - datetime control has value
    Dim dDate As DateTime = Today.Date
    ''' <summary>
    ''' Pop-up form for the F1 calendar; each ButtonClick disposes the previous one and builds a new
    ''' one.
    ''' </summary>
    Dim pop As Form
    Dim valType As ValidateType = ValidateType.AlwaysValidate
    Dim dtFormat As eDateFormat = eDateFormat.ddMMyy     'dateformat default is ddMMyy
    Dim valMsg As String = "Date cannot be left Blank!"
    Dim sMask As eMaskSeparator = eMaskSeparator.Hyphen  'default as - separator
    Dim NormalForeColorX As System.Drawing.Color = Color.Black
    Dim NormalBackColorX As System.Drawing.Color = Color.Ivory
    Dim FocusBackColorX As Color = Color.Black       'change back color for focusable
    Dim FocusForeColorX As Color = Color.White       'change fore color for focusable
    Dim MyDate As System.Globalization.CultureInfo
    Dim txtMask As String = ""  'variable for mask
    ''' <summary>
    ''' Set when focus leaves while the containing form's last key was Escape; OnMskKeyPress then
    ''' replaces the next typed character once.
    ''' </summary>
    Dim FirstTimeEnter As Boolean = False    'to enable the enter only once

    Private xCalenderVisible As Boolean = False
    ''' <summary>
    ''' Font size for the side calendar, kept in 8 to 20 by zDateCalenderFontSize.
    ''' </summary>
    Private xCalenderFontSize As Short = 8
    ''' <summary>
    ''' Decides whether Button_Click loads today's date or the side calendar's current selection.
    ''' </summary>
    Dim myButtonFirstClick As Boolean = False

    ''' <summary>
    ''' The side button and side calendar are single instances reused for the control's lifetime,
    ''' separate from the pop-up's mCal.
    ''' </summary>
    Dim WithEvents myButton As New Button
    Dim WithEvents myCalender As New MonthCalendar

#Region "LabelNameChangeCode"
    Private LabelNameX As New System.Windows.Forms.Label
    ''' <summary>
    ''' Label whose colour follows this box's focus; GotFocus and LostFocus act on it only when its
    ''' text is non-empty.
    ''' </summary>
    Property LabelNameForColourChange() As System.Windows.Forms.Label
        Set(ByVal value As System.Windows.Forms.Label)
            LabelNameX = value
        End Set
        Get
            Return LabelNameX
        End Get
    End Property

    ''' <summary>
    ''' Colour saved in GotFocus so that LostFocus can restore it.
    ''' </summary>
    Private OldLabelFontColor As Drawing.Color
    Private Sub MaskDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            OldLabelFontColor = LabelNameX.ForeColor
            LabelNameX.ForeColor = Color.Blue
        End If
    End Sub

    Private Sub MaskDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            LabelNameX.ForeColor = OldLabelFontColor
        End If

        ' Turns KeyPreview back on after MyCalender_Keydown turned it off.
        If masterBaseForm IsNot Nothing Then
            masterBaseForm.KeyPreview = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Starts as a blank placeholder form so SetCalenderLocation can read a ClientRectangle before
    ''' InitLayout replaces it with the real top-level form.
    ''' </summary>
    Dim masterBaseForm As Form = New Form

    Public Sub New()
        MyBase.New()

        ' Runs first so that txtMask and zSayFormat match the defaults (Hyphen, ddMMyy gives mask
        ' "00-00-00" and format "dd-MM-yy") before today's date is formatted into the box.
        SetFormat()     'set the dateformat and mask
        Text = Format(Today.Date, zSayFormat)

        ' the following sets the defaults for our MaskDateed text box behavior
        With Me
            .ResetOnPrompt = True
            .ResetOnSpace = True
            .AllowPromptAsInput = True ' default behavior when instantiated

            .Mask = txtMask ' Define the input mask
            .PromptChar = " "c ' Change the prompt character
            .InsertKeyMode = InsertKeyMode.Overwrite ' overwrite typeover
            .ForeColor = NormalForeColorX
            .BackColor = NormalBackColorX
        End With

        mEmptyDate = False

        ' overwrite the handlers with these new functions
        RemoveHandler Validating, AddressOf OnValiDate
        AddHandler Validating, AddressOf OnValiDate

        RemoveHandler KeyDown, AddressOf OnTextKeyDown
        AddHandler KeyDown, AddressOf OnTextKeyDown

        RemoveHandler KeyPress, AddressOf OnMskKeyPress
        AddHandler KeyPress, AddressOf OnMskKeyPress

        RemoveHandler Enter, AddressOf OnTextEnter
        AddHandler Enter, AddressOf OnTextEnter

        RemoveHandler Leave, AddressOf OnTextLeave
        AddHandler Leave, AddressOf OnTextLeave

        RemoveHandler TextChanged, AddressOf OnTextChange
        AddHandler TextChanged, AddressOf OnTextChange

        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.BackColor = NormalBackColorX
        Me.SelectionStart = 0
    End Sub

    <DescriptionAttribute("Set size between 8 to 20 of control."), _
    BrowsableAttribute(True)> _
    Public Property zDateCalenderFontSize() As Integer
        Get
            Return xCalenderFontSize
        End Get
        Set(ByVal value As Integer)
            ' Values outside 8 to 20 are ignored; for example, 25 leaves the previous size in
            ' place.
            If value >= 8 And value <= 20 Then
                xCalenderFontSize = CShort(value)
            End If
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("Determines whether the control is visible or hide.")> _
    Public Property zDateCalenderVisible() As Boolean
        Get
            Return xCalenderVisible
        End Get
        Set(ByVal value As Boolean)
            xCalenderVisible = value
            ' Only true calls InitializeButton; false just changes the flag that AddButtons
            ' checks.
            If value Then
                InitializeButton()
            End If
        End Set
    End Property

    <DescriptionAttribute("Indicate to display the validation message."), _
    BrowsableAttribute(True)> _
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
        Set(ByVal value As String)
            ProjectName = value
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("The custom formatting current date value for this control.")> _
    Public Property zDateValue() As DateTime
        Get
            'Return the Maskdate date value
            MyDate = CType(Application.CurrentCulture.Clone(), System.Globalization.CultureInfo)
            Select Case sMask
                Case eMaskSeparator.Slash
                    MyDate.DateTimeFormat.DateSeparator = "/"
                Case eMaskSeparator.Hyphen
                    MyDate.DateTimeFormat.DateSeparator = "-"
                Case eMaskSeparator.Dot
                    MyDate.DateTimeFormat.DateSeparator = "."
            End Select
            If dtFormat = eDateFormat.ddMMyy Then
                ' In a .NET date pattern "/" is the date separator placeholder, so this pattern
                ' takes on the separator chosen above.
                MyDate.DateTimeFormat.ShortDatePattern = "dd/MM/yy"
                MyDate.DateTimeFormat.LongDatePattern = "dd/MM/yy"
            Else
                MyDate.DateTimeFormat.ShortDatePattern = ("dd/MM/yyyy")
                MyDate.DateTimeFormat.LongDatePattern = "dd/MM/yyyy"
            End If
            ' Set this culture currently as the Windows Forms application culture.
            Application.CurrentCulture = MyDate
            Try
                ' Round-trips through zSayFormat. If Text is incomplete or unparsable, the empty
                ' Catch falls through and the getter returns the default DateTime value.
                dDate = CDate(Format(Convert.ToDateTime(Text), zSayFormat))
                Return dDate
            Catch
            End Try
        End Get
        Set(ByVal Value As DateTime)
            dDate = Value
            'set datetime value to the control
            Text = Format(dDate, zSayFormat)
            Me.SelectionStart = 0
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("The custom formatting current date value of string type for this control.")> _
    Public Property zTextValue() As String
        Get
            Return Text
        End Get
        Set(ByVal Value As String)
            ' This assignment raises TextChanged, whose OnTextChange copies the new text into sTxt
            ' before the next line reads it.
            Text = Value
            'set String type to datetime for compatibility
            Try
                ' Setting zDateValue rewrites Text in the current display format; text that cannot
                ' be parsed is left as the mask accepted it.
                zDateValue = CDate(Format(Convert.ToDateTime(sTxt.Trim()), zSayFormat))
                Me.SelectionStart = 0
            Catch ex As Exception
            End Try
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("Determines whether the control is empty or not.")> _
    Public Property zEmptyDate() As Boolean
        Get
            ' Reflects the box only as of its last Leave, because only OnTextLeave updates
            ' mEmptyDate.
            Return mEmptyDate
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("The minimum date that can be selected.")> _
    Public Property zMinDate() As DateTime
        Get
            ' Like the zDateValue getter, reading this also installs a culture with this box's
            ' separator as Application.CurrentCulture.
            MyDate = CType(Application.CurrentCulture.Clone(), System.Globalization.CultureInfo)
            Select Case sMask
                Case eMaskSeparator.Slash
                    MyDate.DateTimeFormat.DateSeparator = "/"
                Case eMaskSeparator.Hyphen
                    MyDate.DateTimeFormat.DateSeparator = "-"
                Case eMaskSeparator.Dot
                    MyDate.DateTimeFormat.DateSeparator = "."
            End Select
            ' Set this culture currently as the Windows Forms application culture.
            Application.CurrentCulture = MyDate
            Return sDate
        End Get
        Set(ByVal Value As DateTime)
            sDate = Value
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("The maximum date that can be selected.")> _
    Public Property zMaxDate() As DateTime
        Get
            ' Same culture side effect as zMinDate; eDate is the upper bound OnValiDate enforces.
            MyDate = CType(Application.CurrentCulture.Clone(), System.Globalization.CultureInfo)
            Select Case sMask
                Case eMaskSeparator.Slash
                    MyDate.DateTimeFormat.DateSeparator = "/"
                Case eMaskSeparator.Hyphen
                    MyDate.DateTimeFormat.DateSeparator = "-"
                Case eMaskSeparator.Dot
                    MyDate.DateTimeFormat.DateSeparator = "."
            End Select
            ' Set this culture currently as the Windows Forms application culture.
            Application.CurrentCulture = MyDate
            Return eDate
        End Get
        Set(ByVal Value As DateTime)
            eDate = Value
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("Indicate whether this control is set to validate type.")> _
    Public Property zValidationWith() As ValidateType
        Get
            Return valType
        End Get
        Set(ByVal Value As ValidateType)
            ' Chooses the branch taken in OnValiDate and whether OnTextLeave fills an empty box or
            ' clears it.
            valType = Value
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("Indicates the custom format date displayed in the control.")> _
    Public Property zDateFormat() As eDateFormat
        Get
            Return dtFormat
        End Get
        Set(ByVal Value As eDateFormat)
            'Set the new MaskDate date format when display in maskdate control
            dtFormat = Value
            SetFormat()
            Dim tDate As Object = Text
            Try
                ' Re-renders the date in the new format and then stores it through zDateValue;
                ' unparsable text is left unchanged by the empty Catch.
                Text = Format(Convert.ToDateTime(tDate), zSayFormat)
                'reset the date region setting
                zDateValue = CDate(Format(Convert.ToDateTime(tDate), zSayFormat))
            Catch ex As Exception
            End Try
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("Indicate whether this control is set to separator type.")> _
    Public Property zMask() As eMaskSeparator
        Get
            Return sMask
        End Get
        Set(ByVal Value As eMaskSeparator)
            ' Stored before SetFormat for the same reason as in zDateFormat; SetFormat reads
            ' sMask.
            sMask = Value
            SetFormat()
            Try
                'reset the date display format in maskdate control
                Text = Format(Convert.ToDateTime(Text.Trim), zSayFormat)
            Catch
            End Try
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("The Fore color display text within a mask date.")> _
    Public Property zNormalForeColor() As System.Drawing.Color
        Get
            Return NormalForeColorX
        End Get
        Set(ByVal Value As System.Drawing.Color)
            NormalForeColorX = Value
            ' Normal colours apply at once; focus colours are stored here and applied only in
            ' OnTextEnter.
            Me.ForeColor = NormalForeColorX
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("The Back color display to mask date.")> _
    Public Property zNormalBackColor() As System.Drawing.Color
        Get
            Return NormalBackColorX
        End Get
        Set(ByVal Value As System.Drawing.Color)
            NormalBackColorX = Value
            Me.BackColor = NormalBackColorX
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("The Back color display to mask date at focus timing.")> _
    Public Property zFocusBackColor() As System.Drawing.Color
        Get
            Return FocusBackColorX
        End Get
        Set(ByVal Value As System.Drawing.Color)
            FocusBackColorX = Value
        End Set
    End Property

    <BrowsableAttribute(True), _
    DescriptionAttribute("The Fore color display text within at focus timing.")> _
    Public Property zFocusForeColor() As System.Drawing.Color
        Get
            Return FocusForeColorX
        End Get
        Set(ByVal Value As System.Drawing.Color)
            FocusForeColorX = Value
        End Set
    End Property

    ''' <summary>
    ''' Two year widths times three separators give six mask and format pairs; for example, ddMMyyyy
    ''' with Dot yields mask "00.00.0000" and format "dd.MM.yyyy".
    ''' </summary>
    Private Sub SetFormat()
        'to set the mask and the textformat depends on the seletion of the user
        If dtFormat = eDateFormat.ddMMyyyy Then
            Select Case sMask
                Case eMaskSeparator.Hyphen
                    txtMask = "00-00-0000"
                    zSayFormat = ("dd-MM-yyyy")
                Case eMaskSeparator.Slash
                    txtMask = "00/00/0000"
                    zSayFormat = ("dd/MM/yyyy")
                Case eMaskSeparator.Dot
                    txtMask = "00.00.0000"
                    zSayFormat = ("dd.MM.yyyy")
            End Select
        Else
            Select Case sMask
                Case eMaskSeparator.Hyphen
                    txtMask = "00-00-00"
                    zSayFormat = ("dd-MM-yy")
                Case eMaskSeparator.Slash
                    txtMask = "00/00/00"
                    zSayFormat = ("dd/MM/yy")
                Case eMaskSeparator.Dot
                    txtMask = "00.00.00"
                    zSayFormat = ("dd.MM.yy")
            End Select
        End If

        ' In a MaskedTextBox mask, '/' stands for the date separator and '.' for the decimal
        ' separator of the control's culture, while '-' is a literal. The Slash and Dot layouts
        ' therefore show whatever those culture separators are.
        ' The date is read before the new mask can cut its year.
        Dim OldText As String = Text.Trim()
        Mask = txtMask
        ' OldText is parsed with the current culture; if that fails, the text stays as the new
        ' mask left it.
        Try
            'reset the display format in the control
            Text = Format(Convert.ToDateTime(OldText), zSayFormat)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens the F1 pop-up calendar. Only one pop-up exists at a time, because the previous form is
    ''' disposed here while a hidden one is merely set invisible by OnParentClick.
    ''' </summary>
    Private Sub ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not (pop Is Nothing) Then
                If Not pop.IsDisposed Then
                    pop.Dispose()
                End If
                pop = Nothing
            End If

            ' form pop
            pop = New Form()
            pop.ShowInTaskbar = False
            pop.FormBorderStyle = FormBorderStyle.None
            pop.StartPosition = FormStartPosition.Manual
            pop.WindowState = FormWindowState.Normal

            RemoveHandler pop.Deactivate, AddressOf OnParentClick
            ' Deactivate fires when the user clicks outside the pop-up, which hides it through
            ' OnParentClick.
            AddHandler pop.Deactivate, AddressOf OnParentClick
            pop.KeyPreview = True
            ' No RemoveHandler is needed here because pop is a brand-new form each time.
            AddHandler pop.KeyDown, AddressOf OnPopKeyDown
            'declare the month calendar
            mCal = New MonthCalendar()
            mCal.MaxSelectionCount = 1

            ' Seeds the calendar only from a complete, non-empty entry; otherwise the calendar
            ' opens on its own default date.
            If Not mEmptyDate _
            AndAlso MaskCompleted Then
                Try
                    mCal.SelectionStart = CType(Text, DateTime)
                Catch
                End Try

                ' Moves the calendar's today highlight onto the seeded date.
                mCal.TodayDate = mCal.SelectionStart.Date

            End If

            RemoveHandler mCal.DateSelected, AddressOf mCal_DateSelected
            AddHandler mCal.DateSelected, AddressOf mCal_DateSelected
            RemoveHandler mCal.KeyDown, AddressOf mCal_KeyDown
            AddHandler mCal.KeyDown, AddressOf mCal_KeyDown

            ' add calendar to pop form
            pop.Controls.Add(mCal)
            pop.Size = mCal.Size

            ' the following code will check all sides of the screen
            Dim LocX As Integer = MyLocation.X + 4
            Dim LocY As Integer = MyLocation.Y + Height + 30

            ' west or east
            If LocX + 100 > 1000 Then
                LocX = (MyLocation.X + Width + 4) - 500
            End If
            ' north or south
            If LocY + 100 > 750 Then
                LocY = (MyLocation.Y - 300) + 30
            End If

            pop.Top = LocY
            pop.Left = LocX
            pop.Show()
        Catch ex As System.Exception
            ' eg.. vertical scroll bar hit
        End Try
    End Sub

    ''' <summary>
    ''' Hides rather than disposes the pop-up, since disposal happens on the next ButtonClick, and
    ''' returns focus to the box.
    ''' </summary>
    Private Sub OnParentClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            pop.Visible = False
            Focus()
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub mCal_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs)
        ' Writes the picked date in the current display format so that the mask keeps every year
        ' digit.
        Text = Format(mCal.SelectionStart.Date, zSayFormat)
        Me.SelectionStart = 0
        pop.Visible = False
    End Sub

    Private Sub mCal_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Enter updates the text without hiding; because pop.KeyPreview is true, OnPopKeyDown also
        ' sees Enter and hides the pop-up.
        If e.KeyCode = Keys.Enter Then
            Text = Format(mCal.SelectionStart.Date, zSayFormat)
            Me.SelectionStart = 0
        End If
    End Sub

    Private Sub OnPopKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            ' KeyPreview is turned off before hiding the pop-up.
            pop.KeyPreview = False
            OnParentClick(Me, e)
        ElseIf e.KeyCode = Keys.Enter Then
            Text = Format(mCal.SelectionStart.Date, zSayFormat)
            Me.SelectionStart = 0
            OnParentClick(Me, e)
        End If
    End Sub

    Private Sub OnTextEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            'changeback color if textbox GOT focus
            BackColor = FocusBackColorX
            ForeColor = FocusForeColorX
            Me.SelectionStart = 0
            Focus()
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub OnTextLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' change back color if textbox LEAVE focus
        BackColor = NormalBackColorX
        ForeColor = NormalForeColorX
        Me.SelectionStart = 0
        ' In WinForms, Leave is raised before Validating, so mEmptyDate is fresh when OnValiDate
        ' reads it.
        mEmptyDate = Not MaskCompleted          'the datatime control is empty or not?

        ' Under AlwaysValidate an incomplete box gets the minimum date (with defaults "01-04-70"),
        ' which then passes the range check in OnValiDate. The other modes clear the box.
        If mEmptyDate Then      'check the datetime control is empty or not?
            'check the type that current control has
            Select Case valType
                Case ValidateType.AlwaysValidate
                    Text = Format(Convert.ToDateTime(sDate), zSayFormat)
                Case Else
                    Text = ""
            End Select
        End If
        Try
            Me.SelectionStart = 0
            ' LastKeyEvent is read by late binding from the containing form; if that fails, the
            ' Catch leaves FirstTimeEnter unchanged.
            Dim t As Object = Me.FindForm
            If t.LastKeyEvent.KeyCode = Keys.Escape Then
                FirstTimeEnter = True
                Exit Sub
            End If
            FirstTimeEnter = False
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Keeps sTxt and the side calendar in step with every text change; partial text that CDate
    ''' cannot parse leaves the calendar as it was.
    ''' </summary>
    Public Overridable Sub OnTextChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sTxt = Text             ' save the new text value
        Try
            myCalender.SetDate(CDate(sTxt))
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub OnTextKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' F1 opens the pop-up calendar.
        If e.KeyCode = Keys.F1 Then ButtonClick(sender, e)
    End Sub

    Private Sub OnMskKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If FirstTimeEnter Then
            FirstTimeEnter = False
            ' Replaces only the first key character after an Escape-driven leave, because the flag
            ' is cleared first.
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub OnValiDate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        'declare three types of validation with the control in maskdate textbox
        If Enabled Then
            Select Case valType
                Case ValidateType.AlwaysValidate
                    ' An incomplete or unparsable entry cancels without a message. A parsed date
                    ' outside sDate..eDate shows valMsg, titled with ProjectName, and cancels. For
                    ' example, "15-06-1969" in dd-MM-yyyy falls before 01/04/1970.
                    If MaskCompleted And IsDate(Text) = True Then

                        If Convert.ToDateTime(Text) < sDate Or Convert.ToDateTime(Text) > eDate Then
                            'Show the message if the value entered exceeds the min and max.
                            If (valMsg & "") <> "" Then
                                MsgBox(valMsg, MsgBoxStyle.Critical, ProjectName)
                            End If
                            e.Cancel = True
                        End If
                    Else
                        e.Cancel = True
                    End If
                Case ValidateType.ValidateWhenNotEmptyDate
                    ' After Leave has cleared an incomplete entry, mEmptyDate is true, so a blank
                    ' box passes in this mode.
                    If Not mEmptyDate Then
                        If MaskCompleted And IsDate(Text) = True Then

                            If Convert.ToDateTime(Text) < sDate Or Convert.ToDateTime(Text) > eDate Then
                                If (valMsg & "") <> "" Then
                                    MsgBox(valMsg, MsgBoxStyle.Critical, ProjectName)
                                End If
                                e.Cancel = True
                            End If
                        Else
                            e.Cancel = True
                        End If
                    End If
                Case ValidateType.NeverValidate
                    ' No range check here; a non-empty entry only has to parse as a date.
                    If Not mEmptyDate Then
                        If IsDate(Text) = False Then
                            e.Cancel = True
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Walks up the parent chain by late binding, adding each ancestor's Top and Left until it
    ''' reaches the control whose name matches the top-level control. The top-level form's own
    ''' position is included in the sum.
    ''' </summary>
    Private Function MyLocation() As Point
        Dim rTop, rLeft As Integer

        rTop = Top
        rLeft = Left

        Dim theControl As Object = Me

        Do
            theControl = theControl.parent

            rTop = rTop + theControl.top
            rLeft = rLeft + theControl.left
        Loop Until theControl.name = TopLevelControl.Name

        Return New Point(rLeft, rTop)
    End Function

    Private Sub InitializeButton()
        myButton.Name = "myButton"
        ' A 16-pixel-wide button of the box's height, placed flush against its right edge. This
        ' runs on every layout because InitLayout calls it.
        myButton.Size = New Size(16, Height)
        myButton.Location = New Point(Left + Width, Top)
        myButton.TabStop = False
        myButton.Font = New Font("Wingdings 3", 5.0!, System.Drawing.FontStyle.Regular)
        myButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        myButton.Text = "q"
        myButton.ForeColor = Color.SteelBlue

        myButton.FlatAppearance.BorderSize = 0

        AddButtons()
        Refresh()
    End Sub

    Private Sub AddButtons()
        ' The button is added only once the box has a parent and the side calendar is enabled.
        If Not Parent Is Nothing Then
            If xCalenderVisible Then
                Parent.Controls.Add(myButton)
            End If
        End If
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles myButton.Click
        ' IsAccessible serves as the open and closed flag for the side calendar: false means open
        ' it, true means hide it.
        If Not myButton.IsAccessible Then
            myCalender.Name = "myCalenderPicker"
            myCalender.Font = New Font("", xCalenderFontSize)
            myCalender.Size = New Size(150, 20)
            ' Placed directly below the box, then adjusted by SetCalenderLocation.
            myCalender.Location = New Point(Left, Bottom)

            myCalender.TabStop = False

            myCalender.Visible = xCalenderVisible
            myButton.IsAccessible = True
            myCalender.IsAccessible = True

            Parent.Controls.Add(myCalender)
            'set the calendar to top of the form
            Parent.Controls.Item(myCalender.Name).BringToFront()

            ' The first click loads today's date, later clicks the calendar's current selection,
            ' both in the box's own format so the mask keeps the right year.
            If Not myButtonFirstClick Then
                Text = Format(Date.Today, zSayFormat)
                myButtonFirstClick = True
            Else
                Text = Format(myCalender.SelectionStart, zSayFormat)
            End If

            SetCalenderLocation()

            myCalender.Select()
            myCalender.Focus()
        Else
            myCalender.Visible = False   'if calendar no click then hide the calendar in the form
            myCalender.IsAccessible = False
            myButton.IsAccessible = False
        End If
    End Sub

    ''' <summary>
    ''' Compares the calendar's bounds with the top-level form's client area. For example, Left =
    ''' 300, a calendar width of 200 and a client Right of 450 give 500 &gt; 450, so the calendar's
    ''' right edge is aligned with the box's right edge.
    ''' </summary>
    Private Sub SetCalenderLocation()
        'setting the MyCalender to display point
        'if datetimepicker is too near the right border of the form then show calendar in left of textbox
        Dim newx As Short = 0
        Dim newy As Short = 0

        If Left + myCalender.Size.Width > masterBaseForm.ClientRectangle.Right Then
            newx = CShort(Right - myCalender.Size.Width)
            myCalender.Location = New Point(newx, myCalender.Location.Y)
        End If

        'if datetimepicker is too near the bottom border of the form then show calendar in above of the textbox
        If Bottom + myCalender.Size.Height > masterBaseForm.ClientRectangle.Bottom - 40 Then
            newy = CShort(Top - myCalender.Size.Height)
            myCalender.Location = New Point(myCalender.Location.X, newy)
        End If
    End Sub

    ''' <summary>
    ''' Because of the Handles clause, this also runs on every Layout event, re-placing the button
    ''' and refreshing masterBaseForm.
    ''' </summary>
    Protected Overrides Sub InitLayout() Handles Me.Layout
        MyBase.InitLayout()

        InitializeButton()

        If Me.Parent IsNot Nothing Then
            masterBaseForm = CType(TopLevelControl, Form)
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnMove(ByVal e As System.EventArgs)
        MyBase.OnMove(e)
        ' Repaints after a move so the display follows the box's new position.
        Refresh()
    End Sub

    Private Sub MyCalender_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles myCalender.KeyDown

        ' Form-level KeyPreview is turned off while the side calendar takes keys; MaskDate_KeyDown
        ' and LostFocus turn it back on.
        If masterBaseForm IsNot Nothing Then
            masterBaseForm.KeyPreview = False
        End If

        If e.KeyCode = Keys.Escape AndAlso myCalender.Visible Then
            myCalender.Visible = False
            myCalender.IsAccessible = False
            myButton.IsAccessible = False
            Focus()
        End If
    End Sub

    Private Sub MyCalender_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles myCalender.DateChanged
        If Not String.IsNullOrEmpty(Text) Then

            ' Copies the calendar date into the box only when the last two characters (for ddMMyy)
            ' are digits, so the year has been entered; otherwise the typed text is kept.
            If dtFormat = eDateFormat.ddMMyy AndAlso Text.Substring(Text.Length - 2, 2).Length = 2 AndAlso (IsNumeric(Text.Substring(Text.Length - 2, 2)) And IsNumeric(Text.Substring(Text.Length - 2, 2).Substring(0, 1))) Then
                Me.Text = Format(myCalender.SelectionStart, zSayFormat)
            End If

            ' Same rule for ddMMyyyy using the last four characters; for example, "05-03-2024"
            ' ends in "2024", so it is replaced by the calendar date in dd-MM-yyyy.
            If dtFormat = eDateFormat.ddMMyyyy AndAlso Text.Substring(Text.Length - 4, 4).Length = 4 AndAlso (IsNumeric(Text.Substring(Text.Length - 4, 4)) And IsNumeric(Text.Substring(Text.Length - 4, 4).Substring(0, 1))) Then
                Me.Text = Format(myCalender.SelectionStart, zSayFormat)
            End If
        End If
    End Sub

    Private Sub MyCalender_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCalender.Validated
        ' Replays the DateChanged logic with the calendar's current selection once the calendar
        ' validates.
        Dim myDateRange As New System.Windows.Forms.DateRangeEventArgs(myCalender.SelectionStart, myCalender.SelectionEnd)
        MyCalender_DateChanged(sender, myDateRange)
    End Sub

    Private Sub MaskDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Runs alongside OnTextKeyDown, since both handle this box's KeyDown.
        If masterBaseForm IsNot Nothing Then
            masterBaseForm.KeyPreview = True
        End If
    End Sub

    Private Sub myCalender_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCalender.Leave
        If myCalender.Visible Then
            myCalender.Visible = False
            myCalender.IsAccessible = False
            ' The calendar is removed from the parent when it loses focus; Button_Click adds it
            ' again on the next open.
            Parent.Controls.Remove(myCalender)
        End If
    End Sub

    ''' <summary>
    ''' Selects the OnValiDate branch: full range check, a range check only when non-empty, or a
    ''' parse check only when non-empty.
    ''' </summary>
    Public Enum ValidateType
        AlwaysValidate = 0
        ValidateWhenNotEmptyDate = 1
        NeverValidate = 2
    End Enum

    ''' <summary>
    ''' Year width: two digits or four digits in both the mask and the display format.
    ''' </summary>
    Public Enum eDateFormat
        ddMMyy = 0
        ddMMyyyy = 1
    End Enum

    ''' <summary>
    ''' SetFormat maps each value to the separator in the mask and the format string.
    ''' </summary>
    Public Enum eMaskSeparator
        Hyphen = 0        'the default date separator is hyphen
        Slash = 1
        Dot = 2
    End Enum
End Class

End Namespace
