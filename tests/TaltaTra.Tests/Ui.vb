Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Helpers that drive forms and close the dialogs a job shows.</summary>
Public Module Ui
    ''' <summary>Runs action; every modal form that opens meanwhile has its text read and is closed
    ''' by answer, which gets the form and returns the DialogResult to close it with.</summary>
    Public Function CloseDialogs(ByVal action As Action, Optional ByVal answer As Func(Of Form, DialogResult) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim failure As Exception = Nothing
        Dim t As New Timer With {.Interval = 50}
        Dim deadline As Date = Now.AddSeconds(20)
        AddHandler t.Tick, Sub()
                               ' A dialog that does not close fails the test instead of hanging it.
                               If Now > deadline AndAlso failure Is Nothing Then
                                   failure = New TimeoutException("A dialog stayed open")
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                       f.DialogResult = DialogResult.Cancel
                                   Next
                               End If
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Modal AndAlso Not known.Contains(f) Then
                                       known.Add(f)
                                       seen.Add(FormText(f))
                                       Dim r As DialogResult = DialogResult.Cancel
                                       Try
                                           r = If(answer Is Nothing, DialogResult.OK, answer(f))
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       If r <> DialogResult.None AndAlso Not f.IsDisposed Then f.DialogResult = r
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("A dialog's answer failed", failure)
        Return seen
    End Function

    ''' <summary>The caption, a message box's text and every child control's text, joined.</summary>
    Public Function FormText(ByVal f As Control) As String
        Dim s As String = f.Text
        Dim msg As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If msg IsNot Nothing Then s &= "|" & CStr(msg.GetValue(f))
        For Each c As Control In f.Controls
            s &= "|" & FormText(c)
        Next
        Return s
    End Function

    ''' <summary>Sends keys to a control as its KeyDown handlers see them.</summary>
    Public Sub Press(ByVal c As Control, ParamArray keys() As Keys)
        For Each k As Keys In keys
            Invoke(c, "OnKeyDown", New KeyEventArgs(k))
        Next
    End Sub

    ''' <summary>A control of a form by name, found at any depth.</summary>
    Public Function Find(Of T As Control)(ByVal root As Control, ByVal name As String) As T
        Return CType(root.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>A field or property of any access, designer WithEvents members included.</summary>
    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Dim t As Type = target.GetType()
        While t IsNot Nothing
            Dim p As PropertyInfo = t.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return p.GetValue(target)
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        End While
        Throw New MissingFieldException(name)
    End Function

    Public Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim t As Type = target.GetType()
        While t IsNot Nothing
            Dim m As MethodInfo = t.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If m IsNot Nothing Then Return m.Invoke(target, args)
            t = t.BaseType
        End While
        Throw New MissingMethodException(name)
    End Function
End Module
