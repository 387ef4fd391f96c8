' Exposes two COM-callable members, compiled only when VisioCAD equals 0.
Imports System.Windows.Forms
#If (VisioCAD = 0) Then
<System.Runtime.InteropServices.ComVisible(True)> Public Interface IAddInUtilities
    Sub ImportData()
    Function VelnoMex_UndoCall()
End Interface

#End If
