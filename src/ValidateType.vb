''' <summary>
''' Three choices of when to validate: always, only for non-empty text, never.
''' </summary>
Public Enum ValidateType
    AlwaysValidate
    ValidateWhenNotEmptyText
    NeverValidate
End Enum
