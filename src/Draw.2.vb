Option Explicit On
Option Strict On

''' <summary>
''' All stay Nothing until LoadSettings assigns them.
''' </summary>
Public Module Draw


    Public dottedPen As Pen
    Public solidpen As Pen
    Public dashPen As Pen
    Public dashdotpen As Pen
    Public solidbrush As Brush
    Public traceerkruisPen As Pen

End Module
