' Stand-ins for the Windows shell functions that fDVDb calls (shlwapi's PathFindFileName and
' SHCreateStreamOnFile, shell32's SHGetFileInfo, user32's DestroyIcon). Windows DLLs can't be
' loaded under Mono, so these are managed; fDVDb sees them through a project-level Import.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Namespace Shell32Stub

    Public Enum StgmConstants
        STGM_SHARE_DENY_WRITE = &H20
    End Enum

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

    Public Module ShellApi

        ''' <summary>The last part of a path: "C:\a\b.txt" and "/a/b.txt" give "b.txt".</summary>
        Public Function PathFindFileName(ByVal pszPath As String) As String
            Dim i As Integer = pszPath.TrimEnd("\"c, "/"c).LastIndexOfAny(New Char() {"\"c, "/"c})
            Return pszPath.Substring(i + 1)
        End Function

        ''' <summary>An IStream over the file, opened for reading; STGM_SHARE_DENY_WRITE keeps others from writing it meanwhile.</summary>
        Public Function SHCreateStreamOnFile(ByVal pszFile As String, ByVal grfMode As StgmConstants, ByRef ppstm As IStream) As Integer
            Try
                ppstm = New ComStream(New FileStream(pszFile, FileMode.Open, FileAccess.Read, If((grfMode And StgmConstants.STGM_SHARE_DENY_WRITE) <> 0, FileShare.Read, FileShare.ReadWrite)))
                Return 0
            Catch ex As IOException
                ppstm = Nothing
                Return Marshal.GetHRForException(ex)
            End Try
        End Function

        ''' <summary>There are no shell icons here: no icon is returned, and callers show their own.</summary>
        Public Function SHGetFileInfo(ByVal pszPath As String, ByVal dwFileAttributes As UInteger, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As UInteger, ByVal uFlags As UInteger) As IntPtr
            psfi.hIcon = IntPtr.Zero
            Return IntPtr.Zero
        End Function

        Public Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
            Return True
        End Function
    End Module

    ''' <summary>A COM IStream over a .NET stream, for the files and for the built image.</summary>
    Public Class ComStream
        Implements IStream

        Public ReadOnly BaseStream As Stream

        Public Sub New(ByVal stream As Stream)
            BaseStream = stream
        End Sub

        Public Sub Read(ByVal pv As Byte(), ByVal cb As Integer, ByVal pcbRead As IntPtr) Implements IStream.Read
            Dim n As Integer = BaseStream.Read(pv, 0, cb)
            If pcbRead <> IntPtr.Zero Then Marshal.WriteInt32(pcbRead, n)
        End Sub

        Public Sub Seek(ByVal dlibMove As Long, ByVal dwOrigin As Integer, ByVal plibNewPosition As IntPtr) Implements IStream.Seek
            Dim pos As Long = BaseStream.Seek(dlibMove, CType(dwOrigin, SeekOrigin))
            If plibNewPosition <> IntPtr.Zero Then Marshal.WriteInt64(plibNewPosition, pos)
        End Sub

        Public Sub Stat(ByRef pstatstg As ComTypes.STATSTG, ByVal grfStatFlag As Integer) Implements IStream.Stat
            pstatstg = New ComTypes.STATSTG With {.type = 2, .cbSize = BaseStream.Length}
        End Sub

        Public Sub Write(ByVal pv As Byte(), ByVal cb As Integer, ByVal pcbWritten As IntPtr) Implements IStream.Write
            Throw New NotSupportedException()
        End Sub

        Public Sub SetSize(ByVal libNewSize As Long) Implements IStream.SetSize
            Throw New NotSupportedException()
        End Sub

        Public Sub CopyTo(ByVal pstm As IStream, ByVal cb As Long, ByVal pcbRead As IntPtr, ByVal pcbWritten As IntPtr) Implements IStream.CopyTo
            Throw New NotSupportedException()
        End Sub

        Public Sub Commit(ByVal grfCommitFlags As Integer) Implements IStream.Commit
        End Sub

        Public Sub Revert() Implements IStream.Revert
            Throw New NotSupportedException()
        End Sub

        Public Sub LockRegion(ByVal libOffset As Long, ByVal cb As Long, ByVal dwLockType As Integer) Implements IStream.LockRegion
            Throw New NotSupportedException()
        End Sub

        Public Sub UnlockRegion(ByVal libOffset As Long, ByVal cb As Long, ByVal dwLockType As Integer) Implements IStream.UnlockRegion
            Throw New NotSupportedException()
        End Sub

        Public Sub Clone(ByRef ppstm As IStream) Implements IStream.Clone
            Throw New NotSupportedException()
        End Sub
    End Class
End Namespace
