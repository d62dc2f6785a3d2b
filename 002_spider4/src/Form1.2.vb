Imports spider4.ScanEngine
Imports BloomFilterLib
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

End Class
