''' <summary>
''' A folder that UpdateCreator packs into an update.zip: where it is on the computer, the device
''' folder it goes to, and its set_perm_recursive arguments, which stay empty unless set.
''' </summary>
Public Class UpdateDirectory
    Public DirectoryPath As String
    Public AndroidPath As String
    Public Permissions As String = ""
End Class
