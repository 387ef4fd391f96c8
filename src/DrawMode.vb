''' <summary>
''' 聚光灯的绘制方式: A the normal mode (cell colours), G the drawing mode (GDI).
''' </summary>
Public Enum DrawMode
    A = 0
    G = 1
End Enum
