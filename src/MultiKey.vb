' Holds one lookup setup: query, column, field arrays, master form, button text, pop-up text and
' help keys. The copy constructors share the same array instances rather than copying them.
Imports System.Windows.Forms

Public Class MultiKey
    Public Query As String = ""
    Public ThisFld As String = ""
    Public DFX() As String
    Public FLX() As String
    Public FSX() As Integer
    Public MasterFormX As Form
    Public ButtonTextX As String = "New Master"
    Public HelpKey As Keys
    Public MasterHelpKey As Keys
    Public PopText As String = "Pop-Text"

    Sub New()

    End Sub


    ''' <summary>
    ''' MasterHelpKey is left at its default here; the next overload supplies a new one instead of
    ''' copying.
    ''' </summary>
    Sub New(MK As MultiKey)
        Query = MK.Query
        ThisFld = MK.ThisFld
        DFX = MK.DFX
        FLX = MK.FLX
        FSX = MK.FSX
        MasterFormX = MK.MasterFormX
        ButtonTextX = MK.ButtonTextX
        HelpKey = MK.HelpKey
        PopText = MK.PopText
    End Sub
    Sub New(MK As MultiKey, pMasterHelpKey As Keys)
        Query = MK.Query
        ThisFld = MK.ThisFld
        DFX = MK.DFX
        FLX = MK.FLX
        FSX = MK.FSX
        MasterFormX = MK.MasterFormX
        MasterHelpKey = pMasterHelpKey
        ButtonTextX = MK.ButtonTextX
        HelpKey = MK.HelpKey
        PopText = MK.PopText
    End Sub
End Class
