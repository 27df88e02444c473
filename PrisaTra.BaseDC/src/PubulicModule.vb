''' <summary>
''' Settings shared by the program and its modules.
''' </summary>
Public Module PubulicModule
    ''' <summary>
    ''' The user interface language: a name of the Language enum. It has a value from the start, so the first run
    ''' can store it before the user picks one.
    ''' </summary>
    Public MyLanguage As String = "cn"

    ''' <summary>
    ''' Set when the user closes the language dialog without a choice; the program then ends.
    ''' </summary>
    Public EndApp As Boolean
End Module
