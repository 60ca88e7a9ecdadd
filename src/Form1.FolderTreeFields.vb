Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ' Warning Labels...

    ' Art labels

    ' Form for the Folder Tree
    Private WithEvents FormFoldersTree As System.Windows.Forms.Form
    ''' <summary>
    ''' Because this field is WithEvents, assigning a new TreeView here moves its Handles-clause
    ''' handlers from the old control to the new one.
    ''' </summary>
    Private WithEvents foldersTree As System.Windows.Forms.TreeView

    ' Folder trees Files list

    ' The context menus - folder, file
    Private WithEvents cmdsFolder As System.Windows.Forms.ContextMenuStrip
    Private WithEvents cmdsFile As System.Windows.Forms.ContextMenuStrip

    ' Folder Tree options checkboxes...

    ' [TextBox properties context menu]
    ' [TextBox properties find]
End Class
