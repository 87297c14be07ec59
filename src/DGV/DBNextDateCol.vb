' Defines a DataGridView column that edits dates as text in a masked text box, and the cell type
' the column requires. The column holds the settings: date range, validation mode, mask and
' display format, and tab behaviour. Setting zDateFormat or zMaskSeparator calls SetDateFormat,
' which rebuilds the mask and zSayFormat together. When a cell enters edit mode, it copies the
' mask, insert mode and prompt from its column into the grid's NewNextEditingControl and hooks F1.
' F1 opens a modal MonthCalendar beside the cell, and a picked date is written back formatted with
' zSayFormat.
Imports System.Windows.Forms

Namespace DGV
''' <summary>
''' Holds the settings shared by every cell of the column. NewNextDateCell reads them through
''' OwningColumn and NewNextEditingControl reads them through the grid's Columns collection, so a
''' change here is seen at the next edit or validation.
''' </summary>
Public Class DBNextDateCol
    Inherits DataGridViewColumn
    ''' <summary>
    ''' When False, NewNextDateCell.OnEnter pushes keyboard focus past the cell with a synthetic Tab
    ''' or Shift+Tab; mouse clicks still enter it.
    ''' </summary>
    Private TabStopX As Boolean = True
    Public Property TabStop() As Boolean
        Get
            Return TabStopX
        End Get
        Set(ByVal value As Boolean)
            TabStopX = value
        End Set
    End Property

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(value As DataGridViewCell)

            ' A null template is accepted. Otherwise the template must be a NewNextDateCell or a
            ' subclass of it.
            If (Not value Is Nothing) AndAlso Not GetType(NewNextDateCell).IsAssignableFrom(value.GetType()) Then
                Throw New InvalidCastException("Must be a NewNextDateCell")
            End If
            MyBase.CellTemplate = value

        End Set
    End Property

    ''' <summary>
    ''' Cell_Validating only tests this for being non-empty, to decide whether to show the range
    ''' message box; the box prints its own range text.
    ''' </summary>
    Private valMsg As String = "Date cannot be left Blank!"
    Public Property zValidationMessage() As String
        Get
            Return valMsg
        End Get
        Set(Value As String)
            valMsg = Value
        End Set
    End Property

    ''' <summary>
    ''' Format string passed to Format() when the calendar or NeverValidate writes a date into a
    ''' cell. The constructor's SetDateFormat call replaces this initial value, giving dd-MM-yy for
    ''' the default settings.
    ''' </summary>
    Public zSayFormat As String = "dd/MMM/yyyy"
    Private ProjectName As String = ""
    Public mEmptyDate As Boolean = False
    ''' <summary>
    ''' Default lower bound returned by zMinDate; Cell_Validating rejects dates before it, and Alt +
    ''' C fills it in.
    ''' </summary>
    Private sDate As DateTime = New DateTime(1953, 4, 1)
    Private eDate As DateTime = New DateTime(2098, 3, 31)
    Private dtFormat As eDateFormat = eDateFormat.ddMMyy
    Private sMaskSeparator As eMaskSeparator = eMaskSeparator.Hyphen
    ''' <summary>
    ''' The constructor and the zDateFormat and zMaskSeparator setters rebuild this mask and
    ''' zSayFormat through SetDateFormat.
    ''' </summary>
    Private sMask As String = "00/00/0000"
    Private vPromptChar As Char = " "
    Private vInsertKeyMode As InsertKeyMode = InsertKeyMode.Overwrite
    Private NormalForeColorX As System.Drawing.Color = Color.Black
    Private NormalBackColorX As System.Drawing.Color = Color.Ivory
    Private FocusBackColorX As System.Drawing.Color = Color.Black
    Private FocusForeColorX As System.Drawing.Color = Color.White
    Private valType As ValidateType = ValidateType.AlwaysValidate
    Private MyDate As Globalization.CultureInfo

    Public Property zValidationWith() As ValidateType
        Get
            Return valType
        End Get
        Set(vtype As ValidateType)
            valType = vtype
        End Set
    End Property

    ''' <summary>
    ''' Selects the branch in NewNextEditingControl.Cell_Validating. AlwaysValidate accepts only a
    ''' complete in-range date. ValidateWhenNotEmptyDate checks only complete entries, so the cell
    ''' may stay blank. NeverValidate skips the range but still swaps complete unparseable text for
    ''' the minimum date.
    ''' </summary>
    Public Enum ValidateType
        AlwaysValidate          ' 0 Always Validates
        ValidateWhenNotEmptyDate    '1 Validates when Field has a Valid Data
        NeverValidate           '2 Never Validates
    End Enum

    Public Property zProjectName() As String
        Get
            Return ProjectName
        End Get
        Set(Value As String)
            ProjectName = Value
        End Set
    End Property

    Public Property zEmptyDate() As Boolean
        Get
            Return mEmptyDate
        End Get
        Set(Value As Boolean)
            mEmptyDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading this property has a side effect. It clones the application culture, takes the date
    ''' separator from zMaskSeparator and sets the patterns to dd/MM/yy or dd/MM/yyyy. It installs
    ''' the clone as Application.CurrentCulture for the UI thread, so later culture-based parsing
    ''' and printing there follow the column's layout.
    ''' </summary>
    Public Property zMinDate() As DateTime
        Get
            MyDate = CType(Application.CurrentCulture.Clone, Globalization.CultureInfo)
            Select Case (sMaskSeparator)
                Case eMaskSeparator.Slash
                    MyDate.DateTimeFormat.DateSeparator = "/"
                Case eMaskSeparator.Hyphen
                    MyDate.DateTimeFormat.DateSeparator = "-"
                Case eMaskSeparator.Dot
                    MyDate.DateTimeFormat.DateSeparator = "."
            End Select
            ' In .NET patterns the slashes stand for DateSeparator, so they take the separator set
            ' above; any value other than ddMMyy gets a four-digit year.
            If (dtFormat = eDateFormat.ddMMyy) Then
                MyDate.DateTimeFormat.ShortDatePattern = "dd/MM/yy"
                MyDate.DateTimeFormat.LongDatePattern = "dd/MM/yy"
            Else
                MyDate.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
                MyDate.DateTimeFormat.LongDatePattern = "dd/MM/yyyy"
            End If
            Application.CurrentCulture = MyDate
            Return sDate
        End Get
        Set(ByVal value As DateTime)
            sDate = value
        End Set
    End Property

    ''' <summary>
    ''' Installs the same culture as zMinDate before returning the upper bound.
    ''' </summary>
    Public Property zMaxDate() As DateTime
        Get
            MyDate = CType(Application.CurrentCulture.Clone, Globalization.CultureInfo)
            Select Case (sMaskSeparator)
                Case eMaskSeparator.Slash
                    MyDate.DateTimeFormat.DateSeparator = "/"
                Case eMaskSeparator.Hyphen
                    MyDate.DateTimeFormat.DateSeparator = "-"
                Case eMaskSeparator.Dot
                    MyDate.DateTimeFormat.DateSeparator = "."
            End Select

            If (dtFormat = eDateFormat.ddMMyy) Then
                MyDate.DateTimeFormat.ShortDatePattern = "dd/MM/yy"
                MyDate.DateTimeFormat.LongDatePattern = "dd/MM/yy"
            Else
                MyDate.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
                MyDate.DateTimeFormat.LongDatePattern = "dd/MM/yyyy"
            End If
            Application.CurrentCulture = MyDate
            Return eDate
        End Get
        Set(value As DateTime)
            eDate = value
        End Set
    End Property

    Public Enum eDateFormat
        ddMMyy  '0
        ddMMyyyy   '1
    End Enum
    Public Enum eMaskSeparator
        Hyphen     '0
        Slash      '1
        Dot        '2
    End Enum


    ''' <summary>
    ''' Setting this or zMaskSeparator rebuilds sMask and zSayFormat at once; an editing control
    ''' already showing keeps its old mask until the next InitializeEditingControl.
    ''' </summary>
    Public Property zDateFormat() As eDateFormat
        Get
            Return dtFormat
        End Get
        Set(Value As eDateFormat)
            dtFormat = Value
            SetDateFormat()
        End Set
    End Property

    Public Property zMaskSeparator() As eMaskSeparator
        Get
            Return sMaskSeparator
        End Get
        Set(Value As eMaskSeparator)
            sMaskSeparator = Value
            SetDateFormat()
        End Set
    End Property

    Public ReadOnly Property zMask() As String
        Get
            Return sMask
        End Get
    End Property

    Public Property zInsertKeyMode() As InsertKeyMode
        Get
            Return vInsertKeyMode
        End Get
        Set(Value As InsertKeyMode)
            vInsertKeyMode = Value
        End Set
    End Property

    Public Property zPromptChar() As Char
        Get
            Return vPromptChar
        End Get
        Set(Value As Char)
            vPromptChar = Value
        End Set
    End Property

    Public Property zNormalForeColor() As Color
        Get
            Return NormalForeColorX
        End Get
        Set(value As Color)
            NormalForeColorX = value
        End Set
    End Property

    Public Property zNormalBackColor() As Color
        Get
            Return NormalBackColorX
        End Get
        Set(value As Color)
            NormalBackColorX = value
        End Set
    End Property

    Public Property zFocusBackColor() As Color
        Get
            Return FocusBackColorX
        End Get
        Set(value As Color)
            FocusBackColorX = value
        End Set
    End Property
    Public Property zFocusForeColor() As Color
        Get
            Return FocusForeColorX
        End Get
        Set(value As Color)
            FocusForeColorX = value
        End Set
    End Property
    ''' <summary>
    ''' Passes a NewNextDateCell as the template. It then calls SetDateFormat, so the mask and
    ''' format start as 00-00-00 and dd-MM-yy to match the default ddMMyy and Hyphen settings.
    ''' </summary>
    Public Sub New()
        MyBase.New(New NewNextDateCell)
        SetDateFormat()

    End Sub

    ''' <summary>
    ''' A copy made through Clone gets only what is set here, so each new setting needs a line
    ''' below. The zDateFormat and zMaskSeparator setters run SetDateFormat on the copy, which also
    ''' rebuilds its zSayFormat.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim dataGridViewColumn As DBNextDateCol =
            CType(MyBase.Clone(), DBNextDateCol)
        dataGridViewColumn.TabStop = TabStop
        dataGridViewColumn.zValidationMessage = zValidationMessage
        dataGridViewColumn.zValidationWith = zValidationWith
        dataGridViewColumn.zProjectName = zProjectName
        dataGridViewColumn.zEmptyDate = zEmptyDate
        dataGridViewColumn.zMinDate = zMinDate
        dataGridViewColumn.zMaxDate = zMaxDate
        dataGridViewColumn.zDateFormat = zDateFormat
        dataGridViewColumn.zMaskSeparator = zMaskSeparator
        dataGridViewColumn.sMask = sMask
        dataGridViewColumn.zInsertKeyMode = zInsertKeyMode
        dataGridViewColumn.zPromptChar = zPromptChar
        dataGridViewColumn.zNormalBackColor = zNormalBackColor
        dataGridViewColumn.zNormalForeColor = zNormalForeColor
        dataGridViewColumn.zFocusBackColor = zFocusBackColor
        dataGridViewColumn.zFocusForeColor = zFocusForeColor
        Return dataGridViewColumn
    End Function

    ''' <summary>
    ''' Maps the two year lengths and three separators to a mask and a format of the same shape, so
    ''' a date formatted with zSayFormat fills the mask exactly. For example, ddMMyyyy with Dot
    ''' turns the default minimum into 01.04.1953. In a mask, / and . are culture separator
    ''' placeholders, while - is literal.
    ''' </summary>
    Private Sub SetDateFormat()
        Select Case (dtFormat)
            Case eDateFormat.ddMMyy
                Select Case (zMaskSeparator)
                    Case eMaskSeparator.Dot
                        sMask = "00.00.00"
                        zSayFormat = "dd.MM.yy"
                    Case eMaskSeparator.Hyphen
                        sMask = "00-00-00"
                        zSayFormat = "dd-MM-yy"
                    Case eMaskSeparator.Slash
                        sMask = "00/00/00"
                        zSayFormat = "dd/MM/yy"
                End Select
            Case eDateFormat.ddMMyyyy
                Select Case (zMaskSeparator)
                    Case eMaskSeparator.Dot
                        sMask = "00.00.0000"
                        zSayFormat = "dd.MM.yyyy"
                    Case eMaskSeparator.Hyphen
                        sMask = "00-00-0000"
                        zSayFormat = "dd-MM-yyyy"
                    Case eMaskSeparator.Slash
                        sMask = "00/00/0000"
                        zSayFormat = "dd/MM/yyyy"
                End Select
        End Select
    End Sub

End Class

''' <summary>
''' Text cell whose value is the date as a string in the column's zSayFormat layout; editing uses
''' the grid's shared NewNextEditingControl, and F1 adds a pop-up calendar.
''' </summary>
Public Class NewNextDateCell
    Inherits DataGridViewTextBoxCell
    ''' <summary>
    ''' mCal and pop are rebuilt on each F1; column is cached when editing starts, and the calendar
    ''' handlers read zSayFormat from it.
    ''' </summary>
    Private mCal As MonthCalendar
    Private pop As Form
    Private column As DBNextDateCol
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object,
                                                  ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' CType throws if the cell sits in a column of another type, since everything below
        ' depends on DBNextDateCol settings.
        column = CType(OwningColumn, DBNextDateCol)

        ' The grid builds this control from EditType and reuses one instance for every cell it
        ' edits, so the mask, insert mode and prompt are reapplied on each edit.
        Dim ctl As NewNextEditingControl = CType(DataGridView.EditingControl, NewNextEditingControl)
        ctl.Mask = column.zMask
        ctl.InsertKeyMode = column.zInsertKeyMode
        ctl.BorderStyle = BorderStyle.None
        ctl.PromptChar = column.zPromptChar
        ctl.Text = Me.Value
        ' F1 in the masked box opens the pop-up calendar for this cell.
        RemoveHandler ctl.KeyDown, AddressOf OnTextKeyDown
        ' Removing first keeps the handler from being attached twice to the reused control.
        AddHandler ctl.KeyDown, AddressOf OnTextKeyDown
    End Sub

    Public Overrides Sub DetachEditingControl()
        ' The grid reuses the editing control, so the next cell attaches its own F1 handler.
        RemoveHandler DataGridView.EditingControl.KeyDown, AddressOf OnTextKeyDown
        MyBase.DetachEditingControl()
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(NewNextEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            'just empty date here
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Lets a column with TabStop False be skipped by keyboard. When the cell is entered without a
    ''' mouse click, the form's LastKeyEvent is read late-bound and replayed. Tab keeps its
    ''' direction, Left becomes Shift+Tab, Right and Return become Tab, and other keys stay here.
    ''' The empty Catch swallows any failure.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        Try
            Dim MyForm, EventKeyCode

            MyForm = CType(Me.OwningColumn, DBNextDateCol).DataGridView.FindForm

            If Not throughMouseClick And Not CType(Me.OwningColumn, DBNextDateCol).TabStop Then
                EventKeyCode = MyForm.LastKeyEvent.KeyCode
                If EventKeyCode = Keys.Tab Then
                    If MyForm.LastKeyEvent.Shift Then
                        SendKeys.Send("+{TAB}")
                    Else
                        SendKeys.Send("{TAB}")
                    End If
                ElseIf EventKeyCode = Keys.Left Then
                    SendKeys.Send("+{TAB}")
                ElseIf EventKeyCode = Keys.Right OrElse
                       EventKeyCode = Keys.Return Then
                    SendKeys.Send("{TAB}")
                End If
            End If
        Catch
        End Try

    End Sub
    Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        MyBase.OnLeave(rowIndex, throughMouseClick)


    End Sub

    ''' <summary>
    ''' Hides the pop-up so ShowDialog in OnTextKeyDown returns, refocuses the editing control, then
    ''' disposes the form. As the Deactivate handler, it dismisses the pop-up when the user clicks
    ''' elsewhere; errors are ignored.
    ''' </summary>
    Private Sub OnParentClick(sender As Object, e As EventArgs)
        Try
            pop.Visible = False
            DataGridView.EditingControl.Focus()
            pop.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Gets keys before the calendar because pop.KeyPreview is True. Escape closes without touching
    ''' the cell; Enter stores the highlighted date formatted with zSayFormat, then closes.
    ''' </summary>
    Private Sub OnPopKeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            pop.KeyPreview = False
            OnParentClick(Me, e)
        ElseIf e.KeyCode = Keys.Enter Then
            Me.Value = Format(mCal.SelectionStart.Date, column.zSayFormat)
            OnParentClick(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Writes the formatted date both to the cell value and to the editing control, whose text is
    ''' what validation checks and the grid commits. The form is only hidden; the next F1 disposes
    ''' it.
    ''' </summary>
    Private Sub mCal_DateSelected(sender As Object, e As DateRangeEventArgs)

        Me.Value = Format(mCal.SelectionStart.Date, column.zSayFormat)
        DataGridView.EditingControl.Text = Format(mCal.SelectionStart.Date, column.zSayFormat)
        pop.Visible = False
    End Sub

    Private Sub mCal_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then

            Me.Value = Format(mCal.SelectionStart.Date, column.zSayFormat)
            DataGridView.EditingControl.Text = Format(mCal.SelectionStart.Date, column.zSayFormat)
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh modal calendar next to the cell, disposing any earlier one first. ShowDialog
    ''' blocks until a handler hides the form, and any exception in here is swallowed, so a failure
    ''' just shows no calendar.
    ''' </summary>
    Private Sub OnTextKeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.F1 Then

            Try

                If (pop IsNot Nothing) Then
                    If (Not pop.IsDisposed) Then
                        pop.Dispose()
                    End If

                    pop = Nothing
                End If
                pop = New Form()

                pop.ShowInTaskbar = False
                pop.FormBorderStyle = FormBorderStyle.None
                pop.StartPosition = FormStartPosition.Manual
                pop.WindowState = FormWindowState.Normal
                RemoveHandler pop.Deactivate, AddressOf Me.OnParentClick
                AddHandler pop.Deactivate, AddressOf Me.OnParentClick

                pop.KeyPreview = True
                AddHandler pop.KeyDown, AddressOf Me.OnPopKeyDown

                mCal = New MonthCalendar()

                mCal.MaxSelectionCount = 1
                RemoveHandler mCal.DateSelected, AddressOf Me.mCal_DateSelected
                AddHandler mCal.DateSelected, AddressOf Me.mCal_DateSelected

                RemoveHandler mCal.KeyDown, AddressOf Me.mCal_KeyDown
                AddHandler mCal.KeyDown, AddressOf Me.mCal_KeyDown
                ' If the cell text parses with the current culture, the calendar opens on that
                ' date and marks it as today; otherwise it opens on the real current date.
                If (IsDate(Me.Value)) Then

                    mCal.SetDate(Convert.ToDateTime(Me.Value))
                    mCal.TodayDate = Convert.ToDateTime(Me.Value)
                End If
                pop.Controls.Add(mCal)
                pop.Size = mCal.Size

                Dim Tx As Integer, Ty As Integer
                ' Places the pop-up 4 pixels right of the cell and one row height plus 30 below
                ' its top: a cell at (200, 300) with rows 22 high gives (204, 352).
                Tx = MyLocation(Me.RowIndex, Me.ColumnIndex).X + 4
                Ty = MyLocation(Me.RowIndex, Me.ColumnIndex).Y + DataGridView.Rows(Me.RowIndex).Height + 30
                'Adjust the Popup location
                If Tx + 100 > 1000 Then Tx = MyLocation(Me.RowIndex, Me.ColumnIndex).X + DataGridView.Columns(Me.ColumnIndex).Width + 4 - 500
                ' When Ty passes 650, the pop-up goes 270 pixels above the cell's top instead.
                If Ty + 100 > 750 Then Ty = MyLocation(Me.RowIndex, Me.ColumnIndex).Y - 300 + 30

                pop.Top = Ty
                pop.Left = Tx

                pop.ShowDialog()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Approximates the cell's screen position. It adds the Top and Left of the grid and of each
    ''' ancestor, read late-bound, up to the one named like the top-level control. Then it adds the
    ''' header sizes and the size of each displayed row and column before the cell, so scrolled-out
    ''' rows and hidden columns add nothing.
    ''' </summary>
    Private Function MyLocation(RowIndex As Integer, ColIndex As Integer) As Point
        Dim Ty As Integer = DataGridView.Top
        Dim Tx As Integer = DataGridView.Left
        Dim ctrl As Object = DataGridView
        Do
            ctrl = ctrl.parent
            Ty += ctrl.top
            Tx += ctrl.left
        Loop Until ctrl.name = DataGridView.TopLevelControl.Name
        Ty += DataGridView.ColumnHeadersHeight
        Tx += DataGridView.RowHeadersWidth


        For i As Integer = 0 To RowIndex - 1
            If DataGridView.Rows(i).Displayed Then
                Ty += DataGridView.Rows(i).Height
            End If
        Next

        For i As Integer = 0 To ColIndex - 1
            If DataGridView.Columns(i).Displayed Then
                Tx += DataGridView.Columns(i).Width
            End If
        Next

        Return New Point(Tx, Ty)
    End Function

End Class
End Namespace
