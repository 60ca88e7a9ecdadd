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
    ''' <summary>
    ''' The In and Out lists are separate fields, so each list needs its own Handles entries.
    ''' </summary>
    Private WithEvents treeFilesListOut As ListViewScroll

    ' The context menus - folder, file
    Private WithEvents cmdsFolder As System.Windows.Forms.ContextMenuStrip
    Private WithEvents cmdsFile As System.Windows.Forms.ContextMenuStrip

    ' Folder Tree options checkboxes...
    Private WithEvents chkTreeExpandAll As System.Windows.Forms.CheckBox
    Private WithEvents chkTreeShowFiles As System.Windows.Forms.CheckBox
    Private WithEvents chkTreeAllFiles As System.Windows.Forms.CheckBox
    Private WithEvents chkMatch As System.Windows.Forms.CheckBox
    Private WithEvents chkMatchSize As System.Windows.Forms.CheckBox
    Private WithEvents chkMatchDate As System.Windows.Forms.CheckBox

    ' [TextBox properties context menu]
    ' [TextBox properties find]
End Class
