''' <summary>
''' Kind of text the AI builder asks for. MACRO and FORMULA decorate the prompt; TEXT sends it
''' unchanged.
''' </summary>
Public Enum AICompletionType
    MACRO
    FORMULA
    TEXT
End Enum
