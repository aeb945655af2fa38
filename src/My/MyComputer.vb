' Stand-in for My.Computer.FileSystem under Mono: the members the program calls, each handing on to
' the framework's FileSystem. With MONO_IOMAP=all Mono maps the backslashes of a relative path such as
' C:\Zalvanix\Hotel_M\tworzenie_baz.txt when it opens a file, not when it checks that one exists, so
' FileExists and DirectoryExists ask with "/" in place of "\".
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem As New SystemPlikow
    End Class

    Friend Class SystemPlikow
        Public Function FileExists(ByVal plik As String) As Boolean
            Return Global.Microsoft.VisualBasic.FileIO.FileSystem.FileExists(plik.Replace("\", "/"))
        End Function

        Public Function DirectoryExists(ByVal katalog As String) As Boolean
            Return Global.Microsoft.VisualBasic.FileIO.FileSystem.DirectoryExists(katalog.Replace("\", "/"))
        End Function

        Public Sub CreateDirectory(ByVal katalog As String)
            Global.Microsoft.VisualBasic.FileIO.FileSystem.CreateDirectory(katalog)
        End Sub

        Public ReadOnly Property CurrentDirectory As String
            Get
                Return Global.Microsoft.VisualBasic.FileIO.FileSystem.CurrentDirectory
            End Get
        End Property

        Public Function GetDriveInfo(ByVal dysk As String) As Global.System.IO.DriveInfo
            Return Global.Microsoft.VisualBasic.FileIO.FileSystem.GetDriveInfo(dysk)
        End Function
    End Class
End Namespace
