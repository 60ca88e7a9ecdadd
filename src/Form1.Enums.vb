Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Play-flow modes in the order of the play-flow menu; nPlayModes counts them.
    ''' </summary>
    Friend Enum ePlayFlow
        allInFolder = 0
        allByFolder = 1
        nInFolder = 2
        nByFolder = 3
        nByFolderFromFolderName = 4
    End Enum

    ''' <summary>
    ''' Steps for togglePlayFlow(step, False): nPrev is nPlayModes - 1, one step back.
    ''' </summary>
    Friend Enum playFlow
        autoPlayFirst = 0
        nNext = 1
        nPrev = 4
    End Enum

    ''' <summary>
    ''' The full-screen levels, in the order the cycle goes through them.
    ''' </summary>
    Friend Enum FullScreenModes
        modeNormalScreen = 0
        modeTopFolders = 1
        modeFullScreenOverTopFolders = 2
        fullScreen = 3
    End Enum

    ''' <summary>
    ''' The same scale as FullScreenModes, named by what each level can do.
    ''' </summary>
    Friend Enum FULLSCREEN_CAPACITY
        ShowPlayerControls = 0
        HideTitleBar = 1
        FullScreen = 2
    End Enum

    ''' <summary>
    ''' What the selection buttons do, with the codes of actionNames.
    ''' </summary>
    Friend Enum processModes
        fileMove = 0
        fileCopy = 1
        filePrefix = 2
        fileRename = 3
    End Enum

    ''' <summary>
    ''' FileProcess modes beyond processModes.
    ''' </summary>
    Friend Enum mediaEdit
        fileDelete = 4
    End Enum

    ''' <summary>
    ''' Undo entry action types, with the codes of actionNames.
    ''' </summary>
    Friend Enum eActionType
        moveAction = 0
        copyAction = 1
        prefixAction = 2
        renameAction = 3
    End Enum

    ''' <summary>
    ''' How an undo entry is taken back: a move into a folder is moved back and its emptied folder
    ''' removed, a copy is deleted, a prefix or rename is moved back. The values are those of
    ''' eActionType.
    ''' </summary>
    Friend Enum eFileProcAction
        peNameCropping = 0
        peNameLabelChange = 1
        peNewFolder = 2
        peMoveFile = 3
    End Enum

    Friend Delegate Function delegFuncMatchPair(a As sFileInfoWithOrigin, b As sFileInfoWithOrigin) As Boolean
    Private Delegate Sub delegSub1par(par As sActionDone)

End Class
