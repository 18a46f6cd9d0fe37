' Holds chart settings as plain public fields: axis ranges and crossing points, axis reversal,
' autoscale, tick marks, major and minor grids with their pens, titles, legend and a logarithmic X
' option. It has no logic of its own, so the code that draws the chart reads these fields and
' callers fill them in beforehand.
Namespace DEEPEX2014
''-------------------------------------------------------------
'' Viewer: Classe per impostare le caratteristiche del grafico
''-------------------------------------------------------------
Public Class GraphSettingsClass

    ''------------------------------------------------
    '' Dimensioni del grafico
    Public Xmax As Double
    ''' <summary>
    ''' Xmin and Xmax bound the X axis and Ymin and Ymax the Y axis; nothing here checks that a
    ''' minimum lies below its maximum.
    ''' </summary>
    Public Xmin As Double
    Public Ymax As Double
    Public Ymin As Double
    ''' <summary>
    ''' The constructor creates no pens, so every Pen field stays Nothing until a caller assigns
    ''' one.
    ''' </summary>
    Public XaxisPen As Pen
    Public YaxisPen As Pen
    Public CrossY_X As Double
    Public CrossX_Y As Double
    Public ReverseX As Boolean
    Public ReverseY As Boolean

    ''------------------------------------------------
    '' Caratteristiche autoscale
    Public UseAutoScale As Boolean
    Public UseAutoScaleX As Boolean
    Public UseAutoScaleY As Boolean
    Public ScaleX As Double
    Public ScaleY As Double

    ''---------------------------------------------------
    '' Tick su assi
    ''--------------------------------------------------
    ' Assi
    Public ShowX As Boolean
    Public ShowY As Boolean
    ' Tick asse X
    Public UseMajorTickX As Boolean
    Public UseMinorTickX As Boolean
    ' Tick asse Y
    Public UseMajorTickY As Boolean
    Public UseMinorTickY As Boolean
    Public TickSizeX As Integer
    Public TickSizeY As Integer
    Public TickSizeXmin As Integer
    Public TickSizeYmin As Integer

    ''---------------------------------------------------
    '' Griglia
    ''--------------------------------------------------
    ' Dimensioni delle linee della griglia
    Public MajorGridX As Double
    Public MinorGridX As Double
    Public UseMinorGridX As Boolean
    Public UseMajorGridX As Boolean
    Public MajorGridY As Double
    Public MinorGridY As Double
    Public UseMinorGridY As Boolean
    Public UseMajorGridY As Boolean
    ' Colore delle linee della griglia
    Public MinorGridPenX As System.Drawing.Pen
    Public MajorGridPenX As System.Drawing.Pen
    Public MinorGridPenY As System.Drawing.Pen
    Public MajorGridPenY As System.Drawing.Pen


    ''---------------------------------------------------
    '' Legenda
    ''--------------------------------------------------
    Public Xtitle As String
    Public Ytitle As String
    Public ShowLegend As Boolean
    Public LegendLocate As Integer


    ''---------------------------------------------------
    '' Logarithmic
    ''--------------------------------------------------
    Public LogScaleX As Boolean

    ''' <summary>
    ''' The empty constructor leaves every field at its language default: zero for numbers, False
    ''' for flags, and Nothing for pens and strings.
    ''' </summary>
    Sub New()
    End Sub
End Class
End Namespace
