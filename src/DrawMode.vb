''' <summary>
''' 聚光灯的绘制方式: Normal, the normal mode (cell colours); GDI, the drawing mode.
''' </summary>
Public Enum DrawMode
    Normal = 0
    GDI = 1
End Enum
