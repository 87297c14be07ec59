Imports TaltaTra.BaseForms

''' <summary>A master screen as a program writes one: it overrides what the base form leaves to it.</summary>
Public Class TestMaster
    Inherits MasterBaseFrom
    ''' <summary>
    ''' Calls logs each override in the order it ran, with Mode added for save and help. Tests can
    ''' then check which base-form action ran and in which mode.
    ''' </summary>
    Public Calls As New List(Of String)
    ''' <summary>
    ''' Queued answers for ShowHelp: each call takes the next one, and an empty queue gives False.
    ''' </summary>
    Public HelpResults As New Queue(Of Boolean)

    Public Overrides Function DoSave(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("DoSave " & Mode)
        ' Saving returns whatever the base form's FormValidation returns, so a failed validation
        ' makes DoSave report False.
        Return FormValidation()
    End Function
    Public Overrides Function ShowHelp(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("ShowHelp " & Mode)
        Return HelpResults.Count > 0 AndAlso HelpResults.Dequeue()
    End Function
    Public Overrides Function DeleteData(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("DeleteData")
        Return True
    End Function
    Public Overrides Function Print(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("Print")
        Return True
    End Function
    Public Overrides Function RecordCancel(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("RecordCancel")
        Return True
    End Function
End Class

''' <summary>The same overrides on the base form with option buttons.</summary>
Public Class TestMaster2
    Inherits MasterBaseFrom2
    Public Calls As New List(Of String)
    Public HelpResults As New Queue(Of Boolean)
    ''' <summary>
    ''' Same logging as TestMaster. Here DeleteData, Print and RecordCancel always return True.
    ''' </summary>
    Public Overrides Function DeleteData(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("DeleteData")
        Return True
    End Function
    Public Overrides Function RecordCancel(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("RecordCancel")
        Return True
    End Function
    Public Overrides Function DoSave(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("DoSave " & Mode)
        Return FormValidation()
    End Function
    Public Overrides Function ShowHelp(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("ShowHelp " & Mode)
        Return HelpResults.Count > 0 AndAlso HelpResults.Dequeue()
    End Function
    Public Overrides Function Print(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("Print")
        Return True
    End Function
End Class

''' <summary>
''' Overrides only DoSave, ShowHelp and DeleteData, so Print and RecordCancel keep MasterBaseFrom3's
''' own behaviour.
''' </summary>
Public Class TestMaster3
    Inherits MasterBaseFrom3
    Public Calls As New List(Of String)
    Public HelpResults As New Queue(Of Boolean)
    Public Overrides Function DoSave(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("DoSave " & Mode)
        Return FormValidation()
    End Function
    Public Overrides Function ShowHelp(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("ShowHelp " & Mode)
        Return HelpResults.Count > 0 AndAlso HelpResults.Dequeue()
    End Function
    Public Overrides Function DeleteData(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("DeleteData")
        Return True
    End Function
End Class

''' <summary>
''' Overrides only DoSave and logs it without Mode. Every other action is left to
''' MasterBaseFromWithoutAED.
''' </summary>
Public Class TestMasterWithoutAED
    Inherits MasterBaseFromWithoutAED
    Public Calls As New List(Of String)
    Public Overrides Function DoSave(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Calls.Add("DoSave")
        Return FormValidation()
    End Function
End Class
