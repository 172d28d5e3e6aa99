''' <summary>
''' What UpdateListItemData changes in the data of the selected list item.
''' </summary>
Public Enum ConvertStatus
    Opened
    Split
    Converted
    Audio
    mP3
    Flatview
End Enum

''' <summary>
''' Where speaking started. 0 is the whole document.
''' </summary>
Public Enum SpeakSource
    Selection = 1
    FromCursor = 2
End Enum

''' <summary>
''' Kind of the open document. 0 is an ordinary document.
''' </summary>
Public Enum DocumentTypes
    ocr = 1
End Enum
