''' <summary>
''' Asks for the package's password; setting Cancel stops the restore.
''' </summary>
Public Delegate Sub DeZipGetPassHandle(ByVal e As DeZipGetPassArgs)
