''' <summary>
''' Shared application state: frmMain and frmDownload references, the language engine, a product
''' code, the path separator and a busy flag.
''' </summary>
Module globals
    Public mainForm As frmMain
    Public DownloadForm As frmDownload
    Public liLanguageEngine As clsLanguageInterface

    Public Const strProductCode As String = "{8CB53FBC-45FA-4041-AC39-B29364FA7CD4}"

    Public strDirSep As String = System.IO.Path.DirectorySeparatorChar

    Public bBusy As Boolean = False
End Module
