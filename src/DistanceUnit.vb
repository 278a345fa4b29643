''' <summary>
''' Saved in the settings file as its number, so members must keep their order.
''' </summary>
Public Enum DistanceUnit
    MILE
    KILOMETER
End Enum
