' Stand-in for the Windows COM component Scripting.FileSystemObject, which Mono lacks: a small
' replacement over System.IO with the members that the program calls.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function GetFolder(ByVal FolderPath As String) As Folder
            Return New Folder(New DirectoryInfo(FolderPath))
        End Function
    End Class

    Public Class Folder
        Private ReadOnly info As DirectoryInfo

        Friend Sub New(ByVal info As DirectoryInfo)
            If Not info.Exists Then Throw New DirectoryNotFoundException(info.FullName)
            Me.info = info
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return info.Name
            End Get
        End Property

        ''' <summary>
        ''' Gives a List reached by position, unlike the Scripting Files collection, whose items are
        ''' reached by file name.
        ''' </summary>
        Public ReadOnly Property Files As List(Of File)
            Get
                Return info.GetFiles().Select(Function(f) New File(f)).ToList()
            End Get
        End Property

        Public ReadOnly Property SubFolders As List(Of Folder)
            Get
                Return info.GetDirectories().Select(Function(d) New Folder(d)).ToList()
            End Get
        End Property
    End Class

    Public Class File
        Private ReadOnly info As FileInfo

        Friend Sub New(ByVal info As FileInfo)
            Me.info = info
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return info.Name
            End Get
        End Property

        Public ReadOnly Property Path As String
            Get
                Return info.FullName
            End Get
        End Property
    End Class

End Namespace
