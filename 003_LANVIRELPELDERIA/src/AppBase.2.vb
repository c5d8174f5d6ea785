Imports System.Windows.Forms
Imports Logic.FileSystem

Partial Public Class AppBase

End Class
