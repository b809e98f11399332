' Stand-in for the Windows Scripting Runtime's FileSystemObject, which CreateObject finds by its
' ProgId. It answers from System.IO with the members the program calls: GetDrive(...).DriveType,
' FolderExists and GetFolder, whose folders list their Files and SubFolders.
Namespace Global.Scripting

    <System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public Function GetDrive(ByVal DriveSpec As String) As Drive
            Return New Drive(New System.IO.DriveInfo(DriveSpec))
        End Function

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return System.IO.Directory.Exists(FolderSpec)
        End Function

        ''' <summary>
        ''' A folder that does not exist is not reported here in this stub, only once its Files or
        ''' SubFolders are read, whereas the Scripting runtime's GetFolder raises a path-not-found
        ''' error at once.
        ''' </summary>
        Public Function GetFolder(ByVal FolderPath As String) As Folder
            Return New Folder(New System.IO.DirectoryInfo(FolderPath))
        End Function
    End Class

    Public Class Drive
        Private ReadOnly _info As System.IO.DriveInfo

        Friend Sub New(ByVal info As System.IO.DriveInfo)
            _info = info
        End Sub

        ' The Scripting codes: 0 unknown, 1 removable, 2 fixed, 3 network, 4 CD-ROM, 5 RAM disk.
        Public ReadOnly Property DriveType() As Integer
            Get
                Select Case _info.DriveType
                    Case System.IO.DriveType.Removable : Return 1
                    Case System.IO.DriveType.Fixed : Return 2
                    Case System.IO.DriveType.Network : Return 3
                    Case System.IO.DriveType.CDRom : Return 4
                    Case System.IO.DriveType.Ram : Return 5
                    Case Else : Return 0
                End Select
            End Get
        End Property
    End Class

    Public Class Folder
        Private ReadOnly _info As System.IO.DirectoryInfo

        Friend Sub New(ByVal info As System.IO.DirectoryInfo)
            _info = info
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return _info.Name
            End Get
        End Property

        Public ReadOnly Property Files() As System.Collections.Generic.List(Of File)
            Get
                Dim items As New System.Collections.Generic.List(Of File)
                For Each f As System.IO.FileInfo In _info.GetFiles()
                    items.Add(New File(f))
                Next
                Return items
            End Get
        End Property

        Public ReadOnly Property SubFolders() As System.Collections.Generic.List(Of Folder)
            Get
                Dim items As New System.Collections.Generic.List(Of Folder)
                For Each d As System.IO.DirectoryInfo In _info.GetDirectories()
                    items.Add(New Folder(d))
                Next
                Return items
            End Get
        End Property
    End Class

    Public Class File
        Private ReadOnly _info As System.IO.FileInfo

        Friend Sub New(ByVal info As System.IO.FileInfo)
            _info = info
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return _info.Name
            End Get
        End Property

        Public ReadOnly Property DateCreated() As Date
            Get
                Return _info.CreationTime
            End Get
        End Property
    End Class

End Namespace
