''' <summary>
''' Held by Allgemein.cl_al; no member of it is called.
''' </summary>
Public Class Class_Allgemein

End Class
