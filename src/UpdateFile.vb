''' <summary>
''' A file that UpdateCreator packs into an update.zip: where it is on the computer, the device
''' folder it goes to, and its set_perm arguments and symlink, which stay empty unless set.
''' </summary>
Public Class UpdateFile
    Public FilePath As String
    Public AndroidPath As String
    Public Permissions As String = ""
    Public Symlink As String = ""
End Class
