Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Namespace FormControls
    Public Class WaterTextBox
        Inherits TextBox

        Private WaterTextX As String = "Water Text"
        Private WaterColorX As Color = Color.LightGray
        Private WaterTextNeededX As Boolean = False
        ''' <summary>
        ''' While True, the base text holds the hint, not user input.
        ''' </summary>
        Private WTextIsShowing As Boolean = False ' True: Water Text is showing    False: Water Text is not showing
        ' True: Textbox has focus and IsEditing    False: Textbox has no focus and is idle
        Private IsEditing As Boolean = False

        Private NormalForeColorX As Color = Color.Black
        Private NormalBackColorX As Color = Color.Ivory
        Private FocusBackColorX As Color = Color.Silver
        Private FocusForeColorX As Color = Color.Black

        Private MustFieldCaptionX As String = "Must-Field Caption"
        Private MustFieldX As Boolean = False

        ' Variables for CharacterCasing enumerator
        Private MakeCaps As Boolean = False
        Private IsSpaceKey As Boolean = False
        Private IsShiftKey As Keys
        Private IsShiftKeyPressed As Boolean = False
        Private IsCapsLockPressed As Boolean = False

        ''' <summary>
        ''' The default is an unparented Label with empty text, so the focus handlers leave labels
        ''' alone until a label with a caption is assigned.
        ''' </summary>
        Private LabelNameX As Label = New Label
        Public Property LabelNameForColourChange() As Label
            Get
                Return LabelNameX
            End Get
            Set(ByVal value As Label)
                LabelNameX = value
            End Set
        End Property

        Dim OldLabelFontColor As Color

        Private Sub WaterTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
            ' Make label blue here
            If Not String.IsNullOrEmpty(LabelNameX.Text) Then
                ' The label's own colour is saved here so LostFocus restores it rather than a
                ' fixed colour; the value is only meaningful between the two events.
                OldLabelFontColor = LabelNameX.ForeColor
                LabelNameX.ForeColor = Color.Blue
            End If

        End Sub

        Private Sub WaterTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
            ' Make label same as normal here
            If Not String.IsNullOrEmpty(LabelNameX.Text) Then
                LabelNameX.ForeColor = OldLabelFontColor
            End If
        End Sub
        Enum CCase
            Normal
            Upper
            Lower
            Proper
            Sentence
        End Enum

        Public Sub New()
            ' Initialize normal textbox colours and backcolours
            ' Text Box Attributes
            ' No need to do in form designerside since set attributes here
            Me.ForeColor = NormalForeColorX
            Me.BackColor = NormalBackColorX
        End Sub

        '------------------- WATER TEXT FUNCTIONS ---------------
        Public Property WaterTextNeeded() As Boolean
            Get
                Return WaterTextNeededX
            End Get
            Set(ByVal value As Boolean)
                WaterTextNeededX = value
            End Set
        End Property

        Public Property WaterText() As String
            Get
                Return WaterTextX
            End Get
            Set(ByVal value As String)
                WaterTextX = value
            End Set
        End Property

        Public Property WaterColor() As Color
            Get
                Return WaterColorX
            End Get
            Set(ByVal value As Color)
                WaterColorX = value
            End Set
        End Property

        Public Property MustFieldCaption() As String
            Get
                Return MustFieldCaptionX
            End Get
            Set(ByVal value As String)
                MustFieldCaptionX = value
            End Set
        End Property

        Public Property MustField() As Boolean
            Get
                Return MustFieldX
            End Get
            Set(ByVal value As Boolean)
                MustFieldX = value
            End Set
        End Property

        ' Add enumerator options below for CharacterCasing property for Sentance to work in textareas
        Dim vCase As CCase = CCase.Normal
        ''' <summary>
        ''' This hides the inherited TextBox.CharacterCasing, so the base control does no casing of
        ''' its own; casing is applied only in OnKeyPress and OnLeave.
        ''' </summary>
        Public Property CharacterCasing() As CCase
            Get
                Return vCase
            End Get
            Set(ByVal Value As CCase)
                vCase = Value
            End Set
        End Property

        Private Sub ShowWaterText()
            ' This procedure inserts the water text into the textbox control when
            ' water text is needed and the textbox is enabled.
            If WaterTextNeeded And Me.Enabled = True Then
                ' The flag is set before the hint is written so that any TextChanged handler
                ' reading Text gets "" instead of the hint.
                WTextIsShowing = True
                ' insert the waterText into the textbox and set the WTextIsShowing flag to True
                Me.ForeColor = WaterColor
                Me.BackColor = NormalBackColorX
                ' Writing MyBase.Text skips the Text override setter, which for non-empty text
                ' would clear WTextIsShowing and restore the normal colours, undoing the hint.
                MyBase.Text = WaterText
            End If
        End Sub

        Private Sub HideWaterText()
            ' This procedure simply removes the waterText from the textbox control
            ' and sets the WTextIsShowing to False.
            If WTextIsShowing Then
                WTextIsShowing = False
                MyBase.Text = ""
            End If

        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            ' This procedure override handles the textbox control's OnEnter event.
            ' Sets IsEditing to True, hides the waterText, sets the focus colours
            ' and selects the text (or moves to its end in a multiline textbox).
            MyBase.OnEnter(e)
            ' IsEditing must be True before HideWaterText runs, because clearing the hint raises
            ' OnTextChanged with empty text, and that handler would show the hint again while the
            ' user is editing.
            IsEditing = True
            HideWaterText()

            ' Change Text Box Attributes
            Me.ForeColor = FocusForeColorX
            Me.BackColor = FocusBackColorX
            ' Single-line boxes select all their text on entry, while multiline boxes put the
            ' caret at the end.
            If Me.Multiline = False Then
                Me.SelectionStart = 0
                Me.SelectionLength = Me.Text.Length
            Else
                Me.SelectionStart = Me.Text.Length
                Me.SelectionLength = Me.Text.Length
            End If
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            ' This procedure overrides the textbox control's OnLeave event. It shows
            ' the waterText in the textbox control if there is no actual textbox Text
            ' entered.  The textbox control then loses the focus automatically.
            MyBase.OnLeave(e)

            ' Change Text Box Attributes
            Me.ForeColor = NormalForeColorX
            Me.BackColor = NormalBackColorX
            IsEditing = False

            If Me.Text = "" Then ShowWaterText()

            If Me.Multiline Then Me.Text = Me.Text.Trim

            Me.SelectionStart = 0
            Me.SelectionLength = 0
            If vCase = CCase.Proper Then
                If IsShiftKeyPressed = False Then
                    If IsCapsLockPressed = False Then
                        ' All-upper text is left alone; otherwise every word is recased, e.g.
                        ' "hELLO world" becomes "Hello World". Empty text passes unchanged because
                        ' "".ToUpper equals "".
                        If Me.Text.ToUpper <> Me.Text Then Me.Text = StrConv(Me.Text, vbProperCase)
                        IsShiftKeyPressed = False
                    End If
                End If
            ElseIf vCase = CCase.Sentence Then
                If IsShiftKeyPressed = False Then
                    Dim After, Source As String
                    Dim k As Integer
                    k = 1
                    Source = Me.Text
                    After = ""
                    ' The rebuild appends through the Text override, whose getter returns "" while
                    ' the hint shows, so the hint that clearing may bring up never becomes part of
                    ' the rebuilt text.
                    Me.Text = ""
                    ' Capitalises the character after each ". " and skips past it, e.g. "one. two.
                    ' three" becomes "one. Two. Three"; the first character is left as typed.
                    While k <= Source.Length
                        If Mid(Source, k, 2) = ". " Then
                            After = UCase(Mid(Source, k + 2, 1))
                            Me.Text = Me.Text & (Mid(Source, k, 2)) & After
                            k = k + 3
                        Else
                            Me.Text = Me.Text & Mid(Source, k, 1)
                            k = k + 1
                        End If
                    End While
                End If
            End If
            ' A Shift press skips the casing of this edit only.
            IsShiftKeyPressed = False
        End Sub

        Public Overrides Property Text() As String
            ' This override function is used for the text property. It ensures that
            ' the return value is the text entered by the user, not the waterText
            ' that might be displayed, by checking the WTextIsShowing flag and if
            ' True returning an empty string (""), since there is no user entry text.
            Get
                If WaterTextNeeded Then
                    If WTextIsShowing = True Then
                        Return ""
                    Else
                        Return MyBase.Text
                    End If
                Else
                    Return MyBase.Text
                End If
            End Get
            Set(ByVal value As String)
                ' This override function is used to ensure that a Null ("") text
                ' assignment shows the waterText when we do not have the focus.  If
                ' the text save is a null, then we force the waterText to be
                ' displayed; otherwise, we show the value with the normal colours.
                If WaterTextNeeded And Not IsEditing Then
                    If value = "" Then
                        MyBase.Text = value
                        ShowWaterText()
                    Else
                        WTextIsShowing = False
                        If Not IsEditing Then
                            Me.ForeColor = NormalForeColorX
                            Me.BackColor = NormalBackColorX
                        End If
                        MyBase.Text = value
                    End If
                Else
                    MyBase.Text = value
                End If
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' This procedure overrides the textbox control's OnTextChanged event.
            ' It checks if the text is empty ("") and forces waterText to be
            ' displayed again when the textbox is not being edited.
            MyBase.OnTextChanged(e)
            ' MyBase.Text is checked here rather than Text, so the hint itself counts as non-empty
            ' and showing it does not trigger ShowWaterText again.
            If MyBase.Text = "" Then
                If Not IsEditing Then ShowWaterText()
            End If
        End Sub

        Public Property NormalForeColor() As Color
            Get
                Return NormalForeColorX
            End Get
            Set(ByVal value As Color)
                NormalForeColorX = value
            End Set
        End Property

        Public Property NormalBackColor() As Color
            Get
                Return NormalBackColorX
            End Get
            Set(ByVal value As Color)
                NormalBackColorX = value
            End Set
        End Property

        Public Property FocusBackColor() As Color
            Get
                Return FocusBackColorX
            End Get
            Set(ByVal value As Color)
                FocusBackColorX = value
            End Set
        End Property

        Public Property FocusForeColor() As Color
            Get
                Return FocusForeColorX
            End Get
            Set(ByVal value As Color)
                FocusForeColorX = value
            End Set
        End Property

        ''' <summary>
        ''' The hint is first applied here, once the window handle exists.
        ''' </summary>
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            ' This procedure overrides the textbox control's OnHandleCreated event.
            ' It shows the waterText in the textbox control if waterText is required
            ' and assures the waterText display is hidden if waterText is not needed.
            MyBase.OnHandleCreated(e)

            ' Set Text Box Attributes
            If Not WaterTextNeeded Then
                Me.ForeColor = NormalForeColor
                WTextIsShowing = False
            ElseIf MyBase.Text = "" Then
                ShowWaterText()
            End If
        End Sub

        ''' <summary>
        ''' A disabled box never shows the hint, and ShowWaterText itself also requires Enabled.
        ''' </summary>
        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            ' Procedure OnEnabledChanged
            ' This procedure overrides the textbox control's OnEnabledChanged event.
            ' If the textbox is disabled, the waterText is hidden, and if the control
            ' is enabled, then waterText is shown if there is no text in the textbox.
            MyBase.OnEnabledChanged(e)

            Dim TxtBoxState As New Boolean ' Variable of type Boolean

            TxtBoxState = Me.Enabled

            Select Case TxtBoxState
                Case False
                    If WTextIsShowing = True Then HideWaterText()
                Case True
                    If Me.Text = "" Then ShowWaterText()
            End Select


        End Sub

        ' Override keypress and KeyDown events
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)

            ' Every typed apostrophe is stored as a backtick. Only keystrokes pass through here;
            ' text assigned in code is not changed.
            If e.KeyChar = "'" Then e.KeyChar = "`"
            ' IsShiftKey holds the KeyCode of the latest KeyDown; casing is skipped when that key
            ' was Shift itself.
            If IsShiftKey = Keys.ShiftKey Then Exit Sub

            ' While Caps Lock is on, no casing is applied here, and the state is kept for the
            ' Proper handling in OnLeave.
            If My.Computer.Keyboard.CapsLock Then
                IsCapsLockPressed = True
                Exit Sub
            Else
                IsCapsLockPressed = False
            End If

            Select Case vCase
                Case CCase.Lower
                    e.KeyChar = LCase(e.KeyChar)

                Case CCase.Upper
                    e.KeyChar = UCase(e.KeyChar)

                Case CCase.Proper
                    ' Need to make the first character of the sentence when they
                    ' start typing. It is also possible for the user to have typed
                    ' in something before adding the Proper enumeration property.
                    ' In that case the next character typed will be ok.
                    If Me.Text = "" Then
                        e.KeyChar = UCase(e.KeyChar)
                        Exit Sub
                    End If
                    ' Assume that the user is wanting to start a new word after a
                    '(.) or (space). In this case, make the first character in upper
                    ' case and reset the make Caps.
                    If InStr(". ", e.KeyChar, CompareMethod.Text) > 0 Then
                        MakeCaps = True
                        Exit Sub
                    Else
                        If MakeCaps Then
                            MakeCaps = False
                            e.KeyChar = UCase(e.KeyChar)
                        End If
                    End If
                Case CCase.Sentence
                    ' Need to make the first character of the sentence when they
                    ' start typing. It is also possible for the user to have typed
                    ' in something before adding the Proper enumeration property.
                    ' In that case the next character typed will be ok.
                    If Me.Text = "" Then
                        e.KeyChar = UCase(e.KeyChar)
                        Exit Sub
                    End If
                    ' If the user is wanting to start a new sentence, make the next
                    ' key press a Caps. Unless they press (.) then allow the key in
                    ' the box and make the next key press a Caps.
                    If InStr(".", (e.KeyChar.ToString), CompareMethod.Text) > 0 Then
                        MakeCaps = True
                        Exit Sub
                    Else
                        If InStr(" ", (e.KeyChar.ToString), CompareMethod.Text) > 0 Then
                            If MakeCaps Then
                                IsSpaceKey = True
                                Exit Sub
                            Else
                                Exit Sub
                            End If
                        Else
                            If MakeCaps Then
                                MakeCaps = False
                                e.KeyChar = UCase(e.KeyChar)
                            End If
                            If IsSpaceKey Then
                                IsSpaceKey = False
                                e.KeyChar = UCase(e.KeyChar)
                            End If
                        End If
                    End If
            End Select
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            IsShiftKey = e.KeyCode

            If IsShiftKey = Keys.ShiftKey Then
                ' This records a Shift press, which OnLeave checks before applying Proper or
                ' Sentence casing.
                IsShiftKeyPressed = True
            End If
        End Sub
    End Class
End Namespace
