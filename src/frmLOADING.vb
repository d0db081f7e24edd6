''' <summary>The cache-cleaning window that DELETE_CACHE drives.</summary>
Public Class frmLOADING
End Class
