''' <summary>
''' The MSAA state bits that GetStateText and accState use.
''' </summary>
Public Enum MSAAStateConstants
    STATE_SYSTEM_INVISIBLE = &H8000
End Enum

''' <summary>
''' The indexes that GetWindowLong takes.
''' </summary>
Public Enum WindowLongFlags As Integer
    GWL_STYLE = -16
End Enum
