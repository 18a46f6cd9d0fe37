' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum XtermColors
    Black
    BrightGreen
    Red
    Yellow
    Blue
    Purple_4
    Gray
End Enum
End Namespace
