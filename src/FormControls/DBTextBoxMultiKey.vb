Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports TaltaTra.HelpComponents
Imports TaltaTra.DatabaseObjects
Imports TaltaTra.DatabaseObjects.DAL
Imports TaltaTra.BaseForms

Namespace FormControls

''' <summary>
''' Text box that checks its text against a SQL lookup registered through AddValidation, and opens a
''' popup list to pick a row when the typed text has no match. The row that matched or was picked is
''' kept, so GetValue can read its columns and Tag holds its first column. In multi-selection mode
''' the box is read-only and builds a bracketed ID list instead of a single code.
''' </summary>
Public Class DBTextBoxMultiKey
    Inherits WaterTextBox

    ''' <summary>
    ''' Decides what happens when the text has no match. NeverValidate leaves the text as typed,
    ''' ValidateWhenNotEmptyText opens help only for non-empty text, and any other value always
    ''' opens help.
    ''' </summary>
    Private ValidationTypeX As ValidateType = ValidateType.AlwaysValidate
    ''' <summary>
    ''' Both AddValidation overloads clear this before adding, so it holds one entry. Validation
    ''' reads only entry 0, while OnKeyDown checks the help key of every entry.
    ''' </summary>
    Public MK As New Collections.ObjectModel.Collection(Of MultiKey)
    ''' <summary>
    ''' Raised only when Tag differs from the value saved on Enter or at the last raise, so it fires
    ''' once per real change of the chosen row.
    ''' </summary>
    Public Event CompleteValidation(ByVal sender As Object)
    ''' <summary>
    ''' Raised after every lookup attempt from OnValidating, Enter/Tab or ShowHelp, even when
    ''' nothing changed.
    ''' </summary>
    Public Event ForcedValidation(ByVal sender As Object)
    Private DALX As New TaltaTra.DatabaseObjects.DAL
    ''' <summary>
    ''' Reader from the last typed-text lookup; GetValue reads it while DataWith is "DR".
    ''' </summary>
    Private Dr As TaltaTra.DatabaseObjects.SQLReader
    Private Pop As New PopClass
    ''' <summary>
    ''' Together with DataWith this picks the source GetValue reads: "POP" is the row picked in the
    ''' popup, "DR" is the reader row from a typed-text match.
    ''' </summary>
    Private HasData As Boolean = False
    Private DataWith As String
    ''' <summary>
    ''' Snapshot of Tag taken in OnEnter and after each CompleteValidation, used to detect a change.
    ''' </summary>
    Private MyOldTag As String = ""
    Private ShowButtonsX As Boolean = True
    Private ButtonFontX As New Font("Arial", 7, FontStyle.Italic)
    Private ButtonImageX As Image = My.Resources.rtl_stocks_search_hover
    Private MultySelectionX As Boolean = False
    Private SelectAllRowsX As Boolean = False
    ''' <summary>
    ''' Either empty, meaning "All", or a bracketed list built by ShowHelp. Examples are "(3, 7)"
    ''' for numeric IDs, or "('A', 'B')" when MultySelectedColumn2 is set.
    ''' </summary>
    Private MultySelectIDsX As String = ""
    Private MultySelectCol2X As String = ""
    Private MultySelectIDsKeyX As String = ""
    Private ComboStyleX As Boolean = True
    Private xGetHelp As Boolean = False
    Private xPassExtraTabKey As Boolean = True


    Public Property ButtonImage() As Image
        Get
            Return ButtonImageX
        End Get
        Set(value As Image)
            ButtonImageX = value
        End Set
    End Property

    Public Property ValidationType() As ValidateType
        Get
            Return ValidationTypeX
        End Get
        Set(Value As ValidateType)
            ValidationTypeX = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns "" when no row is held or the source is unknown, so callers get an empty value
    ''' instead of an exception before the first lookup.
    ''' </summary>
    Default ReadOnly Property GetValue(ByVal ColumnIndex As Integer) As Object
        Get
            If HasData = True Then
                Select Case DataWith
                    Case "POP"
                        Return Pop.GetDRow(ColumnIndex)
                    Case "DR"
                        Return Dr.Item(ColumnIndex)
                    Case Else
                        Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same as the index form, but looks the column up by name in whichever source DataWith names.
    ''' </summary>
    Default ReadOnly Property GetValue(ByVal ColumnName As String) As Object
        Get
            If HasData = True Then
                Select Case DataWith
                    Case "POP"
                        Return Pop.GetDRow(ColumnName)
                    Case "DR"
                        Return Dr.Item(ColumnName)
                    Case Else
                        Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property DAL() As TaltaTra.DatabaseObjects.DAL
        Get
            Return DALX
        End Get
        Set(value As TaltaTra.DatabaseObjects.DAL)
            DALX = value
        End Set
    End Property

    Public Property ShowButton() As Boolean
        Get
            Return ShowButtonsX
        End Get
        Set(value As Boolean)
            ShowButtonsX = value
        End Set
    End Property

    Dim vShowMasterBtn As Boolean = False
    Public Property ShowMasterButton() As Boolean
        Get
            Return vShowMasterBtn
        End Get
        Set(value As Boolean)
            vShowMasterBtn = value
        End Set
    End Property

    Dim vCallMasterForm As Boolean = False
    ''' <summary>
    ''' Setting this also sets ShowMasterButton to the same value, so ShowMasterButton must be set
    ''' afterwards to differ. Both are read only inside AddButtons, so they must be set before
    ''' AddValidation.
    ''' </summary>
    Public Property CallMasterForm() As Boolean
        Get
            Return vCallMasterForm
        End Get
        Set(value As Boolean)
            vCallMasterForm = value
            vShowMasterBtn = value
        End Set
    End Property

    Public Property ButtonFont() As Font
        Get
            Return ButtonFontX
        End Get
        Set(value As Font)
            ButtonFontX = value
        End Set
    End Property

    Public Property ComboStyle() As Boolean
        Get
            Return ComboStyleX
        End Get
        Set(value As Boolean)
            ComboStyleX = value
        End Set
    End Property
    ''' <summary>
    ''' Making the box read-only means its text only ever shows "All" or "Selected", written by
    ''' AddValidation and ShowHelp.
    ''' </summary>
    Public Property MultySelection() As Boolean
        Get
            Return MultySelectionX
        End Get
        Set(value As Boolean)
            MultySelectionX = value
            Me.ReadOnly = MultySelectionX
        End Set
    End Property
    Public Property SelectAllRows() As Boolean
        Get
            Return SelectAllRowsX
        End Get
        Set(value As Boolean)
            SelectAllRowsX = value
        End Set
    End Property
    Public Property MultySelectedIDs() As String
        Get
            Return MultySelectIDsX
        End Get
        Set(value As String)
            MultySelectIDsX = value
        End Set
    End Property
    Public Property MultySelectedIDsKey() As String
        Get
            Return MultySelectIDsKeyX
        End Get
        Set(value As String)
            MultySelectIDsKeyX = value
        End Set
    End Property
    Public Property MultySelectedColumn2() As String
        Get
            Return MultySelectCol2X
        End Get
        Set(value As String)
            MultySelectCol2X = value
        End Set
    End Property

    Public Property GetHelp() As Boolean
        Get
            Return xGetHelp
        End Get
        Set(value As Boolean)
            xGetHelp = value
        End Set
    End Property


    Public Property PassExtraTabKey() As Boolean
        Get
            Return xPassExtraTabKey
        End Get
        Set(value As Boolean)
            xPassExtraTabKey = value
        End Set
    End Property
    ''' <summary>
    ''' Popup size and placement, stored only by the Keys-array overload of AddValidation. ShowHelp
    ''' overwrites the zero defaults, so the defaults persist afterwards.
    ''' </summary>
    Dim vHlpHt As Integer = 0
    Dim vHlpWd As Integer = 0
    Dim vHlpAutoSz As Boolean = True
    Dim vHlpTop As Integer = 0
    Dim vHlpLeft As Integer = 0
    ''' <summary>
    ''' Registers one lookup from ready-made arrays and replaces any earlier one. It also stores the
    ''' master form and master help key, then adds the help and master buttons when ButtonText is
    ''' given.
    ''' </summary>
    Public Sub AddValidation(ByVal Query As String, ByVal ThisField As String, ByVal DF As String(), ByVal FL As String(), ByVal FS As Integer(), ByVal HelpKey As Keys, Optional ByVal ButtonText As String = "", Optional ByVal pMasterHelpKey As Keys = Keys.F3, Optional ByVal MasterButtonText As String = "", Optional ByVal PopText As String = "Pop-Text", Optional ByVal pMasterForm As Form = Nothing, Optional ByVal MasterText As String = "New Master", Optional ByVal HelpWidth As Integer = 0, Optional ByVal HelpHeight As Integer = 0, Optional ByVal HelpAutoSize As Boolean = True, Optional ByVal HelpTop As Integer = 0, Optional ByVal HelpLeft As Integer = 0)

        Dim M As New MultiKey
        M.Query = Query
        M.ThisFld = ThisField
        M.DFX = DF
        M.FLX = FL
        M.FSX = FS
        M.HelpKey = HelpKey
        M.PopText = PopText
        M.MasterFormX = pMasterForm
        MasterForm = pMasterForm
        MasterHelpKey = pMasterHelpKey
        vHlpHt = HelpHeight
        vHlpWd = HelpWidth
        vHlpAutoSz = HelpAutoSize
        vHlpTop = HelpTop
        vHlpLeft = HelpLeft
        M.ButtonTextX = MasterText
        ' The MultiKey built from M is what gets stored, not M itself.
        Dim N As New MultiKey(M)
        MK.Clear()
        ' Earlier multi-selection IDs are dropped along with the old lookup.
        MultySelectionIdCollectionX.Clear()


        ' Multi-selection starts as "All" and never validates typed text, since the box is
        ' read-only and the value comes only from the popup.
        If MultySelection = True Then
            Text = "All"
            ValidationType = ValidateType.NeverValidate
        End If

        MK.Add(N)
        ' Without ButtonText no buttons are created, and the help key still works through
        ' OnKeyDown.
        If ShowButtonsX = True And ButtonText <> "" Then
            AddButtons(ButtonText, HelpKey, MasterHelpKey)
        End If
    End Sub

    ''' <summary>
    ''' Registers one lookup from comma-separated strings. It sets no master help key or popup size,
    ''' and adds only the help button. Each array has 21 slots, indexes 0 to 20, so a 22nd item
    ''' throws IndexOutOfRangeException. Unused slots stay Nothing.
    ''' </summary>
    Public Sub AddValidation(ByVal Query As String, ByVal ThisField As String, ByVal DFList As String, ByVal FLList As String, ByVal FSList As String, ByVal HelpKey As Keys, Optional ByVal ButtonText As String = "", Optional ByVal PopText As String = "Pop-Text", Optional ByVal pMasterForm As Object = Nothing, Optional ByVal MasterText As String = "New Master")

        Dim M As New MultiKey
        M.Query = Query
        M.ThisFld = ThisField
        ' The trailing comma makes the last word get stored by the loops below. Example:
        ' "Code,Name" becomes "Code,Name,", giving DF(0)="Code" and DF(1)="Name". An empty part
        ' such as in "A,,B" yields "".
        DFList = DFList & ","
        FLList = FLList & ","
        FSList = FSList & ","
        Dim DF(20), FL(20) As String
        Dim FS(20) As Integer
        Dim Word As String = ""
        Dim iDF As Integer = 0
        For i = 1 To Len(DFList)
            If Mid(DFList, i, 1) <> "," Then
                Word = Word & Mid(DFList, i, 1)
            Else
                DF(iDF) = Word
                Word = ""
                iDF = iDF + 1
            End If
        Next
        Word = ""
        iDF = 0
        For i = 1 To Len(FLList)
            If Mid(FLList, i, 1) <> "," Then
                Word = Word & Mid(FLList, i, 1)
            Else
                FL(iDF) = Word
                Word = ""
                iDF = iDF + 1
            End If
        Next
        Word = ""
        iDF = 0
        For i = 1 To Len(FSList)
            If Mid(FSList, i, 1) <> "," Then
                Word = Word & Mid(FSList, i, 1)
            Else
                ' Val reads the leading number and gives 0 for text that is not numeric, so
                ' "80,abc" yields 80 and 0.
                FS(iDF) = CInt(Val(Word))
                Word = ""
                iDF = iDF + 1
            End If
        Next
        M.DFX = DF
        M.FLX = FL
        M.FSX = FS
        M.HelpKey = HelpKey
        M.PopText = PopText
        M.MasterFormX = pMasterForm
        M.ButtonTextX = MasterText
        MasterForm = pMasterForm
        Dim N As New MultiKey(M)
        MK.Clear()
        MultySelectionIdCollectionX.Clear()
        If MultySelection = True Then
            Text = "All"
            ValidationType = ValidateType.NeverValidate
        End If

        MK.Add(N)
        If ShowButtonsX = True And ButtonText <> "" Then
            AddButtons(ButtonText, HelpKey)
        End If
    End Sub
    ''' <summary>
    ''' Loads the lookup's rows and shows them in the popup. A pick copies the row into Text and
    ''' Tag, and in multi-selection mode rebuilds the ID list. Events are raised afterwards either
    ''' way. CodeX is the rejected text passed on to the popup.
    ''' </summary>
    Private Sub ShowHelp(ByVal MKIndex As Integer, Optional ByVal CodeX As String = "")

        Dim TXT As New DataView
        Pop.ComboStyleOn = ComboStyleX
        ' Width gets its default only when height was also 0. HelpWidth 500 with HelpHeight 0
        ' gives 500x350, while HelpWidth 0 with HelpHeight 200 leaves width at 0.
        If vHlpHt = 0 Then
            vHlpHt = 350
            If vHlpWd = 0 Then
                vHlpWd = 300
            End If
        End If
        ' Places the combo-style popup 4 pixels right of the box's left edge and Height+30 below
        ' its top. Coordinates come from MyLocation.
        Dim TXTX As Integer = MyLocation.X + 4
        Dim TXTY As Integer = MyLocation.Y + Height + 30
        Dim h As Long = 0
        Dim IdList As String
        If MultySelectionX = True Then
            MultySelectionIdCollectionX.Clear()
            TXT = DALX.GetDataViewForMultyPop(MK(MKIndex).Query, MultySelectionX, SelectAllRowsX)
            If MultySelectIDsX <> "" Then
                h = 0
                ' Drops the first and last character, the brackets, then splits on commas. "(3,
                ' 7)" yields the items "3" and " 7".
                IdList = Mid(MultySelectIDsX, 2, Len(MultySelectIDsX) - 2)
                Do
                    h = InStr(IdList, ",", CompareMethod.Binary)
                    If h > 0 Then
                        MultySelectionIdCollectionX.Add(Mid(IdList, 1, h - 1))
                        IdList = Mid(IdList, h + 1, Len(IdList))
                    Else
                        MultySelectionIdCollectionX.Add(IdList)
                        IdList = ""
                    End If
                Loop While Len(IdList) > 0
                ' With a second column set, stored IDs are matched against the column named by
                ' MultySelectedColumn2 instead of the current key.
                If MultySelectCol2X <> "" Then
                    MultySelectedIDsKey = MultySelectedColumn2
                End If
                ' VB Collection indexes start at 1, hence the 1-based loop.
                For I = 1 To MultySelectionIdCollectionX.Count
                    For ii = 0 To TXT.Table.Rows.Count - 1
                        If MultySelectCol2X <> "" Then
                            ' String IDs are stored quoted, so quotes are removed and spaces
                            ' trimmed before comparing. The numeric path relies on Val, which
                            ' ignores the leading space in " 7".
                            Dim IDX As String = Replace(MultySelectionIdCollectionX(I), "'", "", 1, -1, CompareMethod.Binary)
                            If TXT.Table.Rows(ii)(MultySelectedIDsKey) = IDX.Trim Then
                                TXT.Table.Rows(ii)("Select") = True
                            End If
                        Else
                            If Val(TXT.Table.Rows(ii)(MultySelectedIDsKey)) = Val(MultySelectionIdCollectionX(I)) Then
                                TXT.Table.Rows(ii)("Select") = True
                            End If

                        End If
                    Next
                Next
            End If

        Else
            TXT = DALX.GetDataView(MK(MKIndex).Query)
        End If

        ' The Boolean result of ZShowPop is taken as "a row was picked". The top and left are
        ' passed as 0 unless ComboStyle is on.
        If Pop.ZShowPop(MK(MKIndex).PopText, TXT, MK(MKIndex).DFX, MK(MKIndex).FLX, MK(MKIndex).FSX, MK(MKIndex).DFX(0), MK(MKIndex).FLX(0), CodeX, IIf(ComboStyleX = True, TXTY, 0), IIf(ComboStyleX = True, TXTX, 0), vHlpHt, MultySelectionX, MK(MKIndex).MasterFormX, MK(MKIndex).ButtonTextX, vHlpWd, vHlpAutoSz, SelectAllRowsX) Then
            ' Appending "" turns a null column value into an empty string.
            Me.Text = Pop.GetDRow(MK(MKIndex).ThisFld) & ""

            ' Tag always holds the first column of the picked row, the same column OnValidating
            ' puts there from the reader.
            Me.Tag = Pop.GetDRow(0)
            MultySelectedIDs = ""
            HasData = True
            DataWith = "POP"
            If MultySelectionX = True Then
                MultySelectedIDs = ""
                For I = 0 To TXT.Table.Rows.Count - 1
                    If TXT.Table.Rows(I)("Select") = True Then
                        ' A selected row whose column 1 is 0 clears the list and stops, so the
                        ' result falls back to "All".
                        If TXT.Table.Rows(I)(1) = 0 Then
                            MultySelectedIDs = ""
                            Exit For
                        Else
                            If MultySelectCol2X <> "" Then
                                ' Column 2 values are quoted for text keys, and column 1 values
                                ' are used bare; each is followed by ", ".
                                MultySelectedIDs = MultySelectedIDs & "'" & TXT.Table.Rows(I)(2) & "', "
                            Else
                                MultySelectedIDs = MultySelectedIDs & "" & TXT.Table.Rows(I)(1) & ", "
                            End If

                        End If
                    End If

                Next
                If MultySelectedIDs <> "" Then
                    ' Removes the final ", " and adds brackets, so "3, 7, " becomes "(3, 7)".
                    MultySelectedIDs = "(" & Mid(MultySelectedIDs, 1, Len(MultySelectedIDs) - 2) & ")"
                    Text = "Selected"
                Else
                    MultySelectedIDs = ""
                    Text = "All"
                End If
            End If
        Else
            ' A cancelled popup clears HasData, so GetValue returns "" until the next match.
            HasData = False
        End If
        GetHelp = True
        RaiseEvent ForcedValidation(Me)
        If Me.Tag & "" <> MyOldTag Then
            MyOldTag = Me.Tag & ""
            RaiseEvent CompleteValidation(Me)
        End If
    End Sub
    ''' <summary>
    ''' With no lookup, OnValidating and OnKeyDown skip all queries. Buttons already added stay on
    ''' the parent.
    ''' </summary>
    Public Sub ClearValidation()
        MK.Clear()
    End Sub
    ''' <summary>
    ''' B is the help button and C the master-form button. Each is created once per text box and
    ''' reused by every AddButtons call.
    ''' </summary>
    Private B As New ButtonSpec
    Private C As New ButtonSpec
    Private Class ButtonSpec
        Inherits Button
        Public ButtonKey As Keys
    End Class
    Private MultySelectionIdCollectionX As New Collection
    Private flagLedger As Boolean = False
    ''' <summary>
    ''' Needs Parent to be set, so AddValidation must run after the box is placed in its container.
    ''' B sits just right of the box and C right of B. Each handler is removed before it is added,
    ''' so repeated calls keep a single handler.
    ''' </summary>
    Private Sub AddButtons(ByVal ButtonText As String, ByVal ButtonKey As Keys, ByVal ButtonMasterKey As Keys)
        flagLedger = True
        B.Size = New Size(16, Height)

        B.Location = New Point(Left + Width, Top)
        B.ButtonKey = ButtonKey
        B.TabStop = False
        B.Font = New Font("Wingdings 3",5, FontStyle.Regular)
        B.FlatStyle = FlatStyle.Flat
        B.Text = "q"
        B.ForeColor = Color.SteelBlue
        B.FlatAppearance.BorderSize = 0
        Parent.Controls.Add(B)
        'add button functionality 
        RemoveHandler B.Click, AddressOf Button_Click
        AddHandler B.Click, AddressOf Button_Click

        C.Name = "btnMasterKey"
        C.ButtonKey = ButtonMasterKey
        C.Location = New Point(B.Left + B.Width, Top)
        C.TabStop = False
        C.Font = New Font("Wingdings 2", 5, FontStyle.Bold)
        C.FlatStyle = FlatStyle.Flat
        C.Text = "É"
        C.ForeColor = Color.SteelBlue
        C.Size = New Size(16, Height)
        C.FlatAppearance.BorderSize = 0
        C.TextAlign = ContentAlignment.MiddleCenter
        Parent.Controls.Add(C)
        ' The master button is visible only when CallMasterForm and ShowMasterButton are both
        ' true. The master-key KeyDown handler is attached only when CallMasterForm is true.
        If vCallMasterForm = True Then
            If vShowMasterBtn = True Then
                C.Visible = True
            Else
                C.Visible = False
            End If
            'add button functionality 
            RemoveHandler C.Click, AddressOf MasterButton_Click
            'if using master forms 
            AddHandler C.Click, AddressOf MasterButton_Click
            'end button functionality 
            RemoveHandler KeyDown, AddressOf MasterHelp_KeyDown
            AddHandler KeyDown, AddressOf MasterHelp_KeyDown
        Else
            C.Visible = False
        End If

    End Sub
    Private Sub AddButtons(ByVal ButtonText As String, ByVal ButtonKey As Keys)
        flagLedger = False
        B.Size = New Size(16, Height)

        B.Location = New Point(Left + Width, Top)
        B.ButtonKey = ButtonKey
        B.TabStop = False
        B.Font = New Font("Wingdings 3", 5, FontStyle.Regular)
        B.FlatStyle = FlatStyle.Flat
        B.Text = "q"
        B.ForeColor = Color.SteelBlue
        B.FlatAppearance.BorderSize = 0
        Parent.Controls.Add(B)
        'add button functionality 
        RemoveHandler B.Click, AddressOf Button_Click
        AddHandler B.Click, AddressOf Button_Click
    End Sub
    ''' <summary>
    ''' Adds the Top and Left of each ancestor, stopping at the first one whose Name equals the
    ''' top-level control's Name. Example: a box at (10,20) in a panel at (100,50) adds the panel to
    ''' get (110,70), then adds the form's own position.
    ''' </summary>
    Private Function MyLocation() As Point
        Dim xTop As Integer = Top
        Dim xLeft As Integer = Left
        Dim P As Object = Me
        Do
            P = P.parent
            xTop = xTop + P.top
            xLeft = xLeft + P.left
        Loop Until P.name = TopLevelControl.Name
        Return New Point(xLeft, xTop)
    End Function
    ''' <summary>
    ''' The registered query must end in a WHERE clause that accepts " And ...". Both sides are
    ''' compared as text, and quotes are doubled, so O'Neil is sent as 'O''Neil'.
    ''' </summary>
    Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
        MyBase.OnValidating(e)
        If Enabled = True Then
            If MK.Count Then
                Dim SqlQuery = MK(0).Query & " And Convert(VarChar(8000)," & MK(0).ThisFld & ") = '" & Replace(Me.Text, "'", "''") & "'"
                Dr = DALX.SQLReader(SqlQuery)
                If Dr.HasRows Then
                    Me.Tag = Dr(0)
                    HasData = True
                    DataWith = "DR"
                Else
                    Dim SkipFocus As Boolean = False
                    ' When focus is moving to the master button, no help is shown, so the master
                    ' form can open with the typed text.
                    If FindForm.ActiveControl.Name <> "btnMasterKey" Then
                        HasData = False
                        Dim OldCode As String
                        Select Case ValidationTypeX
                            Case ValidateType.NeverValidate
                                SkipFocus = True
                            Case ValidateType.ValidateWhenNotEmptyText
                                If Me.Text <> "" Then
                                    OldCode = Me.Text
                                    ' Text is cleared before the popup, so cancelling leaves the
                                    ' box empty, and the old text goes to the popup as CodeX.
                                    Me.Text = ""
                                    Me.Tag = ""
                                    ShowHelp(0, OldCode)
                                Else
                                    SkipFocus = True
                                End If
                            Case Else
                                OldCode = Me.Text
                                Me.Text = ""
                                Me.Tag = ""
                                ShowHelp(0, OldCode)
                        End Select
                    End If
                    ' Returns focus to the box so the user must fix the entry; NeverValidate and
                    ' empty text with ValidateWhenNotEmptyText let focus leave.
                    If Not SkipFocus Then
                        Focus()
                    End If
                End If

            End If

            RaiseEvent ForcedValidation(Me)
            If Me.Tag & "" <> MyOldTag Then
                MyOldTag = Me.Tag & ""
                RaiseEvent CompleteValidation(Me)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Enter or Tab runs the same lookup as OnValidating but keeps the text and sends a Left key
    ''' before opening help. Escape only refocuses. Any other key opens the help of the first lookup
    ''' whose HelpKey matches.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Dim SqlQuery As String

        If e.KeyCode = Keys.Escape Then
            Focus()
            Return
        End If
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            'synthically run a On-Validation
            If MK.Count Then
                SqlQuery = MK(0).Query & " And Convert(VarChar(8000)," & MK(0).ThisFld & ") = '" & Replace(Me.Text, "'", "''") & "'"
                Dr = DALX.SQLReader(SqlQuery)
                If Dr.HasRows Then
                    Me.Tag = Dr(0)
                    HasData = True
                    DataWith = "DR"
                Else
                    If FindForm.ActiveControl.Name <> "btnMasterKey" Then
                        HasData = False
                        Dim OldCode As String
                        Select Case ValidationTypeX
                            Case ValidateType.NeverValidate
                            Case ValidateType.ValidateWhenNotEmptyText
                                If Me.Text <> "" Then
                                    OldCode = Me.Text
                                    Me.Tag = ""
                                    SendKeys.Send("{Left}")
                                    ShowHelp(0, OldCode)
                                End If
                            Case Else
                                OldCode = Me.Text
                                Me.Tag = ""
                                SendKeys.Send("{Left}")
                                ShowHelp(0, OldCode)
                        End Select
                    End If
                End If
            End If
            RaiseEvent ForcedValidation(Me)
            If Me.Tag & "" <> MyOldTag Then
                MyOldTag = Me.Tag & ""
                RaiseEvent CompleteValidation(Me)
            End If
        Else
            For I = 0 To MK.Count - 1
                If MK(I).HelpKey = e.KeyCode Then
                    ShowHelp(I)
                    Focus()
                    ' After a successful pick a Tab is sent to move on to the next control. Return
                    ' skips the loop exit since nothing follows.
                    If PassExtraTabKey = True And HasData = True Then
                        SendKeys.Send("{TAB}")
                        Return
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Records the current Tag so CompleteValidation fires only if the row changes during this
    ''' visit.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        MyOldTag = Me.Tag & ""
        FindForm.ActiveControl = Me
    End Sub

    Dim MasterForm As MasterBaseFrom
    Dim MasterHelpKey As Keys
    ''' <summary>
    ''' Hands the current text to the master form, shows it modally and copies OutPutText back into
    ''' the box. Any exception, including a missing master form, is shown in a message box instead
    ''' of being thrown.
    ''' </summary>
    Private Sub MasterButton_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            MasterForm.InputText = Text
            MasterForm.CallFromEntry = True
            MasterForm.ActiveControl = MasterForm.ButtonAdd
            MasterForm.ShowDialog()
            Text = MasterForm.OutPutText
            MasterForm.BackToNormalMode(Nothing)
            Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
       
    End Sub
    Private Sub MasterHelp_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = MasterHelpKey Then
            MasterButton_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Replays the button's key as a key press, so clicking the help button behaves exactly like
    ''' pressing its help key.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim KeyArgs As New KeyEventArgs(sender.buttonkey)
        OnKeyDown(KeyArgs)
    End Sub

    ''' <summary>
    ''' Starts as an empty label, so the focus colour change below is skipped until a label with
    ''' text is assigned.
    ''' </summary>
    Dim LabelNameX As New Label

    Dim OldLabelFontColor As Color

    ''' <summary>
    ''' Saves the label's colour before turning it blue, so LostFocus can restore it.
    ''' </summary>
    Private Sub DBTextBoxMultiKey_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            OldLabelFontColor = LabelNameX.ForeColor
            LabelNameX.ForeColor = Color.Blue
        End If

    End Sub

    Private Sub DBTextBoxMultiKey_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            LabelNameX.ForeColor = OldLabelFontColor
        End If
    End Sub

    Public Property LabelNameForColourChange() As Label
        Get
            Return LabelNameX
        End Get
        Set(value As Label)
            LabelNameX = value
        End Set
    End Property

    ''' <summary>
    ''' Only the help button follows the box's visibility and Enabled state; the master button keeps
    ''' its own.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        B.Visible = Visible
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        B.Enabled = Enabled
    End Sub
End Class
End Namespace
