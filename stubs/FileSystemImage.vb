' Stand-in for IMAPI2's file system image builder (IMAPI2FS). It hands the work on to
' DiscUtils.Iso9660's CDBuilder, which builds ISO 9660 with Joliet. No served package builds UDF:
' the FsiFileSystemUDF flag is kept, but the image is ISO 9660 with Joliet all the same.
Imports System.IO
Imports System.Runtime.InteropServices.ComTypes
Imports DiscUtils.Iso9660
Imports Shell32Stub

Namespace IMAPI2.Interop

    Public Interface IFsiItem
    End Interface

    Public Interface IFsiDirectoryItem
        Inherits IFsiItem
        Sub AddFile(ByVal path As String, ByVal fileData As IStream)
        Sub AddDirectory(ByVal path As String)
        ReadOnly Property Item(ByVal path As String) As IFsiItem
    End Interface

    Public Interface IFileSystemImageResult
        ReadOnly Property ImageStream As IStream
    End Interface

    Public Interface IFileSystemImage
        Sub ChooseImageDefaultsForMediaType(ByVal value As IMAPI_MEDIA_PHYSICAL_TYPE)
        Property FileSystemsToCreate As FsiFileSystems
        Property VolumeName As String
        ReadOnly Property VolumeNameJoliet As String
        ReadOnly Property Root As IFsiDirectoryItem
        Function CreateResultImage() As IFileSystemImageResult
    End Interface

    Public Interface MsftFileSystemImage
        Inherits IFileSystemImage
    End Interface

    Friend Class FsiDirectoryItem
        Implements IFsiDirectoryItem
        Private ReadOnly m_Builder As CDBuilder, m_Path As String

        Friend Sub New(ByVal builder As CDBuilder, ByVal path As String)
            m_Builder = builder : m_Path = path
        End Sub

        Private Function Full(ByVal name As String) As String
            Return If(m_Path = "", name, m_Path & "\" & name)
        End Function

        ''' <summary>The file's data is read from the stream when the image is read.</summary>
        Public Sub AddFile(ByVal path As String, ByVal fileData As IStream) Implements IFsiDirectoryItem.AddFile
            ' Only a ComStream is accepted; any other IStream fails this cast, which IMAPI2 would
            ' accept.
            m_Builder.AddFile(Full(path), DirectCast(fileData, ComStream).BaseStream)
        End Sub

        Public Sub AddDirectory(ByVal path As String) Implements IFsiDirectoryItem.AddDirectory
            m_Builder.AddDirectory(Full(path))
        End Sub

        ''' <summary>
        ''' Any path yields a directory item, even one never added, where IMAPI2 fails for a missing
        ''' item.
        ''' </summary>
        Public ReadOnly Property Item(ByVal path As String) As IFsiItem Implements IFsiDirectoryItem.Item
            Get
                Return New FsiDirectoryItem(m_Builder, Full(path))
            End Get
        End Property
    End Class

    Friend Class FileSystemImageResult
        Implements IFileSystemImageResult
        Friend Stream As IStream

        Public ReadOnly Property ImageStream As IStream Implements IFileSystemImageResult.ImageStream
            Get
                Return Stream
            End Get
        End Property
    End Class

    Public Class MsftFileSystemImageClass
        Implements MsftFileSystemImage

        Private ReadOnly m_Builder As New CDBuilder()
        Public Property FileSystemsToCreate As FsiFileSystems = FsiFileSystems.FsiFileSystemISO9660 Or FsiFileSystems.FsiFileSystemJoliet Implements IFileSystemImage.FileSystemsToCreate
        Public Property VolumeName As String = "" Implements IFileSystemImage.VolumeName

        ''' <summary>
        ''' Does nothing, unlike IMAPI2, which sets the image's file systems and size limit for the
        ''' media.
        ''' </summary>
        Public Sub ChooseImageDefaultsForMediaType(ByVal value As IMAPI_MEDIA_PHYSICAL_TYPE) Implements IFileSystemImage.ChooseImageDefaultsForMediaType
        End Sub

        ''' <summary>The volume name as Joliet holds it: 16 characters at most.</summary>
        Public ReadOnly Property VolumeNameJoliet As String Implements IFileSystemImage.VolumeNameJoliet
            Get
                Return Left(VolumeName, 16)
            End Get
        End Property

        Public ReadOnly Property Root As IFsiDirectoryItem Implements IFileSystemImage.Root
            Get
                Return New FsiDirectoryItem(m_Builder, "")
            End Get
        End Property

        Public Function CreateResultImage() As IFileSystemImageResult Implements IFileSystemImage.CreateResultImage
            m_Builder.UseJoliet = (FileSystemsToCreate And FsiFileSystems.FsiFileSystemJoliet) <> 0
            m_Builder.VolumeIdentifier = VolumeNameJoliet
            Return New FileSystemImageResult With {.Stream = New ComStream(m_Builder.Build())}
        End Function
    End Class
End Namespace
