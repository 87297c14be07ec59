' Holds a shared cancel flag, starting True, and a shared numeric value, plus the Win32 SetParent
' window-reparenting import.
Imports TaltaTra.DatabaseObjects
Module CalCommonModule
    Declare Function SetParent Lib "user32" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As Long
    Public CancelCalculation As Boolean = True
    Public CalculatorValue As Double = 0.0
End Module
