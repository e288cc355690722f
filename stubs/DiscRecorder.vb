' Stand-in for IMAPI2's disc master and recorder objects. There is no optical drive here: each
' recorder is a folder inside the folder that the environment variable FDVDB_RECORDERS names, and
' its drive.txt says what the drive is and what disc it holds (see stubs/recorders/ for a sample):
'   vendor=..., product=...  the drive's vendor and product ids
'   media=DVDPLUSRW          the inserted disc's IMAPI_MEDIA_TYPE_ name; empty for no disc
'   sectors=2295104          the disc's capacity in 2048-byte sectors
'   used=0                   sectors already written; 0 is a blank disc
' A burned disc is the file disc.iso in the recorder's folder.
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices

Namespace IMAPI2.Interop

    Public Interface MsftDiscMaster2
        Inherits IEnumerable
        ReadOnly Property IsSupportedEnvironment As Boolean
    End Interface

    Public Class MsftDiscMaster2Class
        Implements MsftDiscMaster2

        Public ReadOnly Property IsSupportedEnvironment As Boolean Implements MsftDiscMaster2.IsSupportedEnvironment
            Get
                Return Directory.Exists(Environment.GetEnvironmentVariable("FDVDB_RECORDERS") & "")
            End Get
        End Property

        ''' <summary>The recorders' unique ids: their folders' full paths.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim ids As New List(Of String)
            If IsSupportedEnvironment Then ids.AddRange(Directory.GetDirectories(Environment.GetEnvironmentVariable("FDVDB_RECORDERS")))
            ids.Sort(StringComparer.Ordinal)
            Return ids.GetEnumerator()
        End Function
    End Class

    Public Interface IDiscRecorder2
        Sub InitializeDiscRecorder(ByVal recorderUniqueId As String)
        ReadOnly Property VolumePathNames As Object()
        ReadOnly Property VendorId As String
        ReadOnly Property ProductId As String
        Sub EjectMedia()
    End Interface

    Public Interface MsftDiscRecorder2
        Inherits IDiscRecorder2
    End Interface

    Public Class MsftDiscRecorder2Class
        Implements MsftDiscRecorder2

        Friend Folder As String

        Public Sub InitializeDiscRecorder(ByVal recorderUniqueId As String) Implements IDiscRecorder2.InitializeDiscRecorder
            If Not File.Exists(Path.Combine(recorderUniqueId, "drive.txt")) Then Throw New COMException("No such recorder.", E_FAIL)
            Folder = recorderUniqueId
        End Sub

        Public ReadOnly Property VolumePathNames As Object() Implements IDiscRecorder2.VolumePathNames
            Get
                Return New Object() {Folder}
            End Get
        End Property

        Public ReadOnly Property VendorId As String Implements IDiscRecorder2.VendorId
            Get
                Return State("vendor")
            End Get
        End Property

        Public ReadOnly Property ProductId As String Implements IDiscRecorder2.ProductId
            Get
                Return State("product")
            End Get
        End Property

        ''' <summary>
        ''' The disc leaves the drive, its image kept as disc-N.iso, and a fresh blank disc of the
        ''' same type takes its place.
        ''' </summary>
        Public Sub EjectMedia() Implements IDiscRecorder2.EjectMedia
            Dim s As Dictionary(Of String, String) = State()
            If s("media") = "" Then Exit Sub
            Dim n As Integer = 1
            If File.Exists(ImagePath) Then
                Do While File.Exists(Path.Combine(Folder, "disc-" & n & ".iso"))
                    n += 1
                Loop
                File.Move(ImagePath, Path.Combine(Folder, "disc-" & n & ".iso"))
            End If
            s("used") = "0"
            SaveState(s)
        End Sub

        Friend ReadOnly Property ImagePath As String
            Get
                Return Path.Combine(Folder, "disc.iso")
            End Get
        End Property

        Friend Function State() As Dictionary(Of String, String)
            Dim s As New Dictionary(Of String, String) From {{"vendor", ""}, {"product", ""}, {"media", ""}, {"sectors", "0"}, {"used", "0"}}
            For Each line As String In File.ReadAllLines(Path.Combine(Folder, "drive.txt"))
                If line.Contains("=") Then s(line.Substring(0, line.IndexOf("="c)).Trim()) = line.Substring(line.IndexOf("="c) + 1).Trim()
            Next
            Return s
        End Function

        Friend Function State(ByVal key As String) As String
            Return State()(key)
        End Function

        Friend Sub SaveState(ByVal s As Dictionary(Of String, String))
            Dim lines As New List(Of String)
            For Each kv As KeyValuePair(Of String, String) In s
                lines.Add(kv.Key & "=" & kv.Value)
            Next
            File.WriteAllLines(Path.Combine(Folder, "drive.txt"), lines)
        End Sub

        ''' <summary>The drive's state with a disc in it; a COMException as IMAPI2's when the drive is empty.</summary>
        Friend Function Disc() As Dictionary(Of String, String)
            Dim s As Dictionary(Of String, String) = State()
            If s("media") = "" Then Throw New COMException("There is no media in the device.", E_IMAPI_RECORDER_MEDIA_NO_MEDIA)
            Return s
        End Function

        ''' <summary>The type of the disc that a state of Disc() holds.</summary>
        Friend Shared Function MediaType(ByVal disc As Dictionary(Of String, String)) As IMAPI_MEDIA_PHYSICAL_TYPE
            Return CType([Enum].Parse(GetType(IMAPI_MEDIA_PHYSICAL_TYPE), "IMAPI_MEDIA_TYPE_" & disc("media")), IMAPI_MEDIA_PHYSICAL_TYPE)
        End Function

        ''' <summary>Two recorder objects of one folder are the same recorder.</summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is MsftDiscRecorder2Class AndAlso DirectCast(obj, MsftDiscRecorder2Class).Folder = Folder
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return (Folder & "").GetHashCode()
        End Function

        ''' <summary>The inserted disc's type.</summary>
        Friend Function Media() As IMAPI_MEDIA_PHYSICAL_TYPE
            Return MediaType(Disc())
        End Function
    End Class
End Namespace
