''' <summary>
''' Values shared between Form1 and the dialogs it opens.
''' </summary>
Module Globalvars
    Public filestore_Folder As String
    ''' <summary>Names in use, filled by the caller before NewFileDialog opens.</summary>
    Public namearray() As String
    ''' <summary>The name NewFileDialog accepted, or "" when it was cancelled.</summary>
    Public newKBName As String = ""
    ''' <summary>The current name when NewFileDialog is opened for a rename, else "".</summary>
    Public passFilename As String = ""
    Public MBText As String
    Public MBStyle As MsgBoxStyle
    Public MBTitle As String
    Public F1PanelSize As Size
    ''' <summary>Mirrors the Snipper option label, which starts as "Normal".</summary>
    Public snipOption As String = "Normal"
    Public snipCaptured As Boolean = False
    Public snipUndo As Boolean = False
End Module
