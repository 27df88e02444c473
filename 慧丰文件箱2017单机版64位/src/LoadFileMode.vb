''' <summary>
''' Lists three file formats, each with a fixed integer value 0–2.
''' </summary>
Public Enum LoadFileMode

    Rtf = 0
    Excel = 1
    PDF = 2


End Enum
