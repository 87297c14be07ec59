' A text box that looks up its typed text with a SQL query when it is validated or when F4 is
' pressed. ValidateWith must be called first to store the query, the matched column, the
' connection and the column arrays. ShowHelp adds a condition that compares that column with the
' text. On a match it copies the row's column into Text and the row's first column into Tag.
' Otherwise, depending on ValidationType, it either accepts an empty value or opens a pop-up list
' over the unfiltered query. Enter records the old Tag, so CompleteValidation fires only when Tag
' changes, while ForcedValidation fires on each completed lookup.
Imports TaltaTra.HelpComponents
Imports System.Data.SqlClient
Imports TaltaTra.DatabaseObjects
Imports System.ComponentModel


Namespace FormControls
Friend Class DBTextBox
    Inherits WaterTextBox
    ''' <summary>
    ''' Base query; ShowHelp appends text starting with " And", so it must accept an extra
    ''' condition, for example by already ending in a WHERE condition.
    ''' </summary>
    Private Qry As String
    ''' <summary>
    ''' Column compared with the typed text and copied back into Text after a match.
    ''' </summary>
    Private ThisFld As String
    Private CnnX As SqlConnection
    Private DFX() As String
    Private FLX() As String
    Private FSX() As Integer
    Private xPop As New PopClass
    Public Event CompleteValidation(ByVal sender As Object)
    Public Event ForcedValidation(ByVal sender As Object)
    ''' <summary>
    ''' Reset at the start of each ShowHelp; DataWith then names the source, "Dr" or "Pop", that the
    ''' indexers read from.
    ''' </summary>
    Public HasData As Boolean = False
    Public DataWith As String = ""
    Private Dr As New SQLReader
    Public ValidationRequire As Boolean = True
    ''' <summary>
    ''' Tag as it was on Enter, compared after each lookup to decide whether CompleteValidation
    ''' fires.
    ''' </summary>
    Private MyOldTag As String
    Private PopTextX As String
    ''' <summary>
    ''' Consulted only when no row matches and the lookup did not come from F4; AlwaysValidate falls
    ''' through to the pop-up.
    ''' </summary>
    Enum ValidateType
        AlwaysValidate = 0
        ValidateWhenNotEmptyText = 1
        NeverValidate = 2
    End Enum
    Private ValidationTypeX As ValidateType = ValidateType.AlwaysValidate

    Private MasterFormX As Object
    Private ButtonTextX As String = "New Master"
    Dim LabelNameX As New Label
    ''' <summary>
    ''' Saved on GotFocus and restored on LostFocus.
    ''' </summary>
    Dim OldLabelFontColor As Color

    Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Defaults to a blank new Label, so no highlighting happens until a label with text is
    ''' assigned.
    ''' </summary>
    Public Property LabelNameForColourChange As Label
        Get
            Return LabelNameX
        End Get
        Set(value As Label)
            LabelNameX = value
        End Set
    End Property
    Private Sub DBTextBox_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            OldLabelFontColor = LabelNameX.ForeColor
            LabelNameX.ForeColor = Color.Blue
        End If
    End Sub
    Private Sub DBTextBox_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            LabelNameX.ForeColor = OldLabelFontColor
        End If
    End Sub
    Public Property PopText() As String
        Get
            Return PopTextX
        End Get
        Set(ByVal value As String)
            PopTextX = value
        End Set
    End Property
    Public Property ValidationType() As ValidateType
        Get
            Return ValidationTypeX
        End Get
        Set(ByVal value As ValidateType)
            ValidationTypeX = value
        End Set
    End Property
    ''' <summary>
    ''' Must run before any validation or F4 lookup; DF(0) and FL(0) are also passed to the pop-up
    ''' as its leading field and label.
    ''' </summary>
    Sub ValidateWith(Query As String, ThisField As String, Cnn As SqlConnection,
                    DF() As String, FL() As String, FS() As Integer, Optional MasterForm As Object = Nothing,
                        Optional ButtonText As String = "New Master")
        Qry = Query
        ThisFld = ThisField
        CnnX = Cnn
        DFX = DF '{"Field_ID","Short_Code"}
        FLX = FL '{"ID","Code"}
        FSX = FS '{200,100}
        MasterFormX = MasterForm
        ButtonTextX = ButtonText
    End Sub
    ''' <summary>
    ''' Splits each comma list into an array, for example FSList "200, 100" becomes "200, 100," and
    ''' yields FSX(0)=200, FSX(1)=100.
    ''' </summary>
    Sub ValidateWith(Query As String, ThisField As String, Cnn As SqlConnection,
                DFList As String, FLList As String, FSList As String, Optional MasterForm As Object = Nothing,
                Optional ButtonText As String = "New Master")
        'DF: "Field_ID, Short_Code"
        'FL: "ID, Code"
        'FS: "200, 100"
        Qry = Query
        ThisFld = ThisField
        CnnX = Cnn
        ' The trailing comma lets the loop store the last item. Items are trimmed, so "ID, Code"
        ' stores "Code".
        DFList = DFList + ","
        FLList = FLList + ","
        FSList = FSList + ","
        ' These locals hide the fields until they are assigned at the end; indexes run 0 to 20, so
        ' each list has room for 21 items and unused slots stay Nothing or 0.
        Dim DFX(20) As String
        Dim FLX(20) As String
        Dim FSX(20) As Integer
        Dim Temp As String = ""
        Dim K As Integer = 0
        Dim I As Integer
        For I = 1 To Len(DFList)
            If Mid(DFList, I, 1) <> "," Then
                Temp = Temp + Mid(DFList, I, 1)
            Else
                DFX(K) = Trim(Temp)
                Temp = ""
                K = K + 1
            End If
        Next
        Temp = ""
        K = 0
        For I = 1 To Len(FLList)
            If Mid(FLList, I, 1) <> "," Then
                Temp = Temp + Mid(FLList, I, 1)
            Else
                FLX(K) = Trim(Temp)
                Temp = ""
                K = K + 1
            End If
        Next
        Temp = ""
        K = 0
        For I = 1 To Len(FSList)
            If Mid(FSList, I, 1) <> "," Then
                Temp = Temp + Mid(FSList, I, 1)
            Else
                ' Val turns text that is not numeric into 0.
                FSX(K) = Val(Temp)
                Temp = ""
                K = K + 1
            End If
        Next
        Me.DFX = DFX
        Me.FLX = FLX
        Me.FSX = FSX
        MasterFormX = MasterForm
        ButtonTextX = ButtonText
    End Sub
    ''' <summary>
    ''' NullifyCode clears Text and Tag before the pop-up, so a cancelled pop-up leaves them empty;
    ''' NeedHelp skips the ValidationType checks so F4 always reaches the pop-up.
    ''' </summary>
    Private Sub ShowHelp(Optional ByVal CodeX As String = "", Optional ByVal NullifyCode As Boolean = False, Optional ByVal NeedHelp As Boolean = False)
        HasData = False
        DataWith = ""
        ' Converting to VarChar lets text be compared with a column of any type; quotes are
        ' doubled, so O'Neil is sent as 'O''Neil'.
        Dim QueryX As String = Qry & " And Convert(VarChar(8000)," & ThisFld & ") = '" & Replace(CodeX, "'", "''") & "'"
        Dr.Load(QueryX, CnnX, Nothing)
        If Dr.HasRows Then
            Me.Text = Dr(ThisFld) & ""
            ' Tag takes the row's first column, while Text takes ThisFld.
            Me.Tag = Dr(0)
            HasData = True
            DataWith = "Dr"
        Else
            If Not NeedHelp Then
                ' With NeverValidate a miss clears Tag but keeps the typed Text;
                ' ValidateWhenNotEmptyText does this only when Text is empty.
                Select Case Me.ValidationType
                    Case ValidateType.NeverValidate
                        Me.Tag = ""
                        If MyOldTag & "" <> Me.Tag & "" Then
                            RaiseEvent CompleteValidation(Me)
                        End If
                        RaiseEvent ForcedValidation(Me)
                        Exit Sub
                    Case ValidateType.ValidateWhenNotEmptyText
                        If Me.Text = "" Then
                            Me.Tag = ""
                            If MyOldTag & "" <> Me.Tag & "" Then
                                RaiseEvent CompleteValidation(Me)
                            End If
                            RaiseEvent ForcedValidation(Me)
                            Exit Sub
                        End If
                End Select
            End If
            If NullifyCode Then
                Me.Text = ""
                Me.Tag = ""
            End If
            ' The pop-up lists the whole Qry with CodeX as its starting text; a True result means
            ' a row was picked.
            If xPop.ZShowPop(PopTextX, DataViewForPop(Qry), DFX, FLX, FSX, DFX(0), FLX(0), CodeX, 0, 0, 0, False, MasterFormX, ButtonTextX, 0, True, False) Then
                Me.Text = xPop.GetDRow(ThisFld) & ""
                Me.Tag = xPop.GetDRow(0)
                HasData = True
                DataWith = "Pop"
            End If
        End If
        ' Example: Tag was "5" on Enter and a pick sets "7", so CompleteValidation fires; if "5"
        ' is picked again, only ForcedValidation fires.
        If MyOldTag & "" <> Me.Tag & "" Then
            RaiseEvent CompleteValidation(Me)
        End If
        RaiseEvent ForcedValidation(Me)
    End Sub
    ''' <summary>
    ''' The form's ValidationRequire is read late-bound, and the Try ignores forms without that
    ''' member. e.Cancel is never set, so focus still moves on.
    ''' </summary>
    Private Sub TextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        Try
            Dim Frm As Object = Me.FindForm
            If Not Frm.ValidationRequire Then Exit Sub
        Catch
        End Try
        If Not ValidationRequire Then Exit Sub
        If Me.ReadOnly Then Exit Sub
        Try
            Dim Frm As Object = Me.FindForm
            ' Any active control whose name contains BUTTONCANCEL or BUTTONEXIT skips the lookup,
            ' so leaving through such a button doesn't open the pop-up.
            If UCase(Frm.ActiveControl.name) = "BUTTONCANCEL" Or UCase(Frm.ActiveControl.name) = "BUTTONEXIT" _
            Or InStr(UCase(Frm.ActiveControl.name), "BUTTONEXIT", CompareMethod.Text) > 0 Or InStr(UCase(Frm.ActiveControl.name), "BUTTONCANCEL", CompareMethod.Text) > 0 Then
                Exit Sub
            End If
        Catch
        End Try
        ShowHelp(Trim(Me.Text), True)
    End Sub
    ''' <summary>
    ''' Runs Qry on CnnX, which must already be open for ExecuteReader, and loads the rows into the
    ''' table behind the view.
    ''' </summary>
    Function DataViewForPop(Qry As String) As System.Data.DataView
        Dim DView As New System.Data.DataView
        Dim DatT As New DataTable("PopTable")
        Dim Cmd As New SqlClient.SqlCommand(Qry, CnnX)
        DatT.Load(Cmd.ExecuteReader)
        Cmd.Dispose()
        DView.Table = DatT
        DatT.Dispose()
        Return DView
    End Function
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F4 And Not Me.ReadOnly Then
            ' F4 opens the pop-up with empty starting text, whatever ValidationType says.
            ShowHelp("", , True)
        End If
    End Sub
    ''' <summary>
    ''' Reads the named field from the reader or the pop-up row, depending on DataWith; returns ""
    ''' when there was no match.
    ''' </summary>
    Default Public ReadOnly Property FieldValue(FieldName As String) As Object
        Get
            If Me.HasData Then
                Select Case DataWith
                    Case "Dr"
                        Return Dr(FieldName)
                    Case "Pop"
                        Return xPop.GetDRow(FieldName)
                End Select
            Else
                Return ""
            End If
            Return ""
        End Get
    End Property
    Default Public ReadOnly Property FieldValue(FieldIndex As Integer) As Object
        Get
            If Me.HasData Then
                Select Case DataWith
                    Case "Dr"
                        Return Dr(FieldIndex)
                    Case "Pop"
                        Return xPop.GetDRow(FieldIndex)
                End Select
            Else
                Return ""
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Re-arms validation on both the control and its form each time focus enters, and records Tag
    ''' for the later change check.
    ''' </summary>
    Private Sub TextBox_Enter(sender As Object, e As System.EventArgs) Handles Me.Enter
        Me.ValidationRequire = True
        MyOldTag = Me.Tag & ""
        Try
            Dim Ep As Object
            Ep = Me.FindForm
            Ep.ValidationRequire = True
        Catch
        End Try
    End Sub
End Class

End Namespace
