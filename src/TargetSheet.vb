''' <summary>
''' Saved in the settings file as its number, so members must keep their order.
''' </summary>
Public Enum TargetSheet
    ACTIVE_SHEET
    ALL_SHEETS
End Enum
