''' <summary>
''' Declares frmSplash, a friend class with no members in this body.
''' </summary>
Friend Class frmSplash

End Class
