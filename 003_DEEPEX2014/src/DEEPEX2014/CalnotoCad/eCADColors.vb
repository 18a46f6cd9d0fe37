' Colour numbers of the drawing (the AutoCAD colour index) that callers name.
Namespace DEEPEX2014.CalnotoCad
Public Enum eCADColors
    yellow = 2
    green = 3
    cyan = 4
    DarkCyan = 136 ' hue 180, half brightness: about (0, 128, 128)
    Lightgray = 9
End Enum
End Namespace
