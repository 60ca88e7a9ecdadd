Imports Microsoft.WindowsAPICodePack

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

End Class
