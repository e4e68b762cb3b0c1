Public Enum ItemImage
    ClosedFolder
    OpenFolder
    FileExcel
    FileExcel07
    FileOther
    Sheet
End Enum

Public Enum DataType
    ''' <summary>
    ''' Invalid is -1, so the values after it run Excel 0 through Other 3.
    ''' </summary>
    Invalid = -1
    Excel
    Excel7
    CSV
    Other
End Enum

''' <summary>
''' Assigning this structure copies all three counters.
''' </summary>
Public Structure FolderProperty
    Public Size As Long
    Public FileCount As Long
    Public FolderCount As Long
End Structure
