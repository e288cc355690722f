' Stand-in for IMAPI2's data writer and eraser. They act on the recorder folders of
' DiscRecorder.vb: Write copies the image stream into disc.iso sector by sector, raising the
' write actions in IMAPI2's order, and EraseMedia empties a rewritable disc.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Namespace IMAPI2.Interop

    Public Interface IDiscFormat2DataEventArgs
        ReadOnly Property StartLba As Integer
        ReadOnly Property SectorCount As Integer
        ReadOnly Property LastWrittenLba As Integer
        ReadOnly Property CurrentAction As IMAPI_FORMAT2_DATA_WRITE_ACTION
    End Interface

    Public Interface DiscFormat2Data_Event
        Event Update(ByVal sender As Object, ByVal progress As Object)
    End Interface

    Public Interface IBurnVerification
        Property BurnVerificationLevel As IMAPI_BURN_VERIFICATION_LEVEL
    End Interface

    Public Interface IDiscFormat2Data
        Property Recorder As IDiscRecorder2
        Function IsRecorderSupported(ByVal recorder As IDiscRecorder2) As Boolean
        Property ClientName As String
        ReadOnly Property CurrentMediaStatus As IMAPI_FORMAT2_DATA_MEDIA_STATE
        ReadOnly Property CurrentPhysicalMediaType As IMAPI_MEDIA_PHYSICAL_TYPE
        ReadOnly Property MediaPhysicallyBlank As Boolean
        ReadOnly Property MediaHeuristicallyBlank As Boolean
        ReadOnly Property FreeSectorsOnMedia As Integer
        ReadOnly Property SupportedWriteSpeeds As Object()
        Sub SetWriteSpeed(ByVal RequestedSectorsPerSecond As Integer, ByVal RotationTypeIsPureCAV As Boolean)
        Property BufferUnderrunFreeDisabled As Boolean
        Sub Write(ByVal data As IStream)
        Sub CancelWrite()
    End Interface

    Public Interface MsftDiscFormat2Data
        Inherits IDiscFormat2Data, DiscFormat2Data_Event
    End Interface

    Friend Class DiscFormat2DataEventArgs
        Implements IDiscFormat2DataEventArgs
        Friend Start, Count, Last As Integer, Action As IMAPI_FORMAT2_DATA_WRITE_ACTION

        Public ReadOnly Property StartLba As Integer Implements IDiscFormat2DataEventArgs.StartLba
            Get
                Return Start
            End Get
        End Property
        Public ReadOnly Property SectorCount As Integer Implements IDiscFormat2DataEventArgs.SectorCount
            Get
                Return Count
            End Get
        End Property
        Public ReadOnly Property LastWrittenLba As Integer Implements IDiscFormat2DataEventArgs.LastWrittenLba
            Get
                Return Last
            End Get
        End Property
        Public ReadOnly Property CurrentAction As IMAPI_FORMAT2_DATA_WRITE_ACTION Implements IDiscFormat2DataEventArgs.CurrentAction
            Get
                Return Action
            End Get
        End Property
    End Class

    Public Class MsftDiscFormat2DataClass
        Implements MsftDiscFormat2Data, IBurnVerification

        Public Event Update(ByVal sender As Object, ByVal progress As Object) Implements DiscFormat2Data_Event.Update
        Public Property Recorder As IDiscRecorder2 Implements IDiscFormat2Data.Recorder
        Public Property ClientName As String Implements IDiscFormat2Data.ClientName
        Public Property BufferUnderrunFreeDisabled As Boolean Implements IDiscFormat2Data.BufferUnderrunFreeDisabled
        Public Property BurnVerificationLevel As IMAPI_BURN_VERIFICATION_LEVEL Implements IBurnVerification.BurnVerificationLevel
        Private m_Speed As Integer
        Private m_Cancel As Boolean

        Private ReadOnly Property Drive As MsftDiscRecorder2Class
            Get
                Return DirectCast(Recorder, MsftDiscRecorder2Class)
            End Get
        End Property

        Public Function IsRecorderSupported(ByVal recorder As IDiscRecorder2) As Boolean Implements IDiscFormat2Data.IsRecorderSupported
            Return TypeOf recorder Is MsftDiscRecorder2Class
        End Function

        ''' <summary>
        ''' Gives only blank or appendable, never write-protected, final-session or other flags,
        ''' unlike IMAPI2, which returns a combination of media state flags.
        ''' </summary>
        Public ReadOnly Property CurrentMediaStatus As IMAPI_FORMAT2_DATA_MEDIA_STATE Implements IDiscFormat2Data.CurrentMediaStatus
            Get
                Return If(MediaPhysicallyBlank, IMAPI_FORMAT2_DATA_MEDIA_STATE.IMAPI_FORMAT2_DATA_MEDIA_STATE_BLANK, IMAPI_FORMAT2_DATA_MEDIA_STATE.IMAPI_FORMAT2_DATA_MEDIA_STATE_APPENDABLE)
            End Get
        End Property

        Public ReadOnly Property CurrentPhysicalMediaType As IMAPI_MEDIA_PHYSICAL_TYPE Implements IDiscFormat2Data.CurrentPhysicalMediaType
            Get
                Return Drive.Media()
            End Get
        End Property

        Public ReadOnly Property MediaPhysicallyBlank As Boolean Implements IDiscFormat2Data.MediaPhysicallyBlank
            Get
                Return CLng(Drive.Disc()("used")) = 0
            End Get
        End Property

        ''' <summary>
        ''' Same as MediaPhysicallyBlank in this stub, whereas IMAPI2 can call rewritable media such
        ''' as DVD+RW heuristically blank even when it is not physically blank.
        ''' </summary>
        Public ReadOnly Property MediaHeuristicallyBlank As Boolean Implements IDiscFormat2Data.MediaHeuristicallyBlank
            Get
                Return MediaPhysicallyBlank
            End Get
        End Property

        Public ReadOnly Property FreeSectorsOnMedia As Integer Implements IDiscFormat2Data.FreeSectorsOnMedia
            Get
                Dim s As Dictionary(Of String, String) = Drive.Disc()
                Return CInt(s("sectors")) - CInt(s("used"))
            End Get
        End Property

        ''' <summary>Sectors per second, slowest first: 1x is 75 on a CD, 680 on a DVD, 2195 on a BD, 4568 on an HD DVD.</summary>
        Public ReadOnly Property SupportedWriteSpeeds As Object() Implements IDiscFormat2Data.SupportedWriteSpeeds
            Get
                ' The speeds come from fixed multiples for the media family, not from the drive as
                ' in IMAPI2; the drive and the disc's size play no part.
                Dim m As String = Drive.Media().ToString()
                Dim oneX As Integer, factors As Integer()
                If m.StartsWith("IMAPI_MEDIA_TYPE_CD") Then
                    oneX = 75 : factors = {8, 16, 24, 48}
                ElseIf m.StartsWith("IMAPI_MEDIA_TYPE_BD") Then
                    oneX = 2195 : factors = {2, 4, 6}
                ElseIf m.StartsWith("IMAPI_MEDIA_TYPE_HDDVD") Then
                    oneX = 4568 : factors = {1, 2}
                Else
                    oneX = 680 : factors = {2, 4, 8, 16}
                End If
                Dim speeds As New List(Of Object)
                For Each f As Integer In factors
                    speeds.Add(f * oneX)
                Next
                Return speeds.ToArray()
            End Get
        End Property

        ''' <summary>
        ''' Only remembers the speed, which Write records in drive.txt; the rotation flag is ignored
        ''' and writing runs no slower, unlike IMAPI2, which sets the drive's speed.
        ''' </summary>
        Public Sub SetWriteSpeed(ByVal RequestedSectorsPerSecond As Integer, ByVal RotationTypeIsPureCAV As Boolean) Implements IDiscFormat2Data.SetWriteSpeed
            m_Speed = RequestedSectorsPerSecond
        End Sub

        Public Sub CancelWrite() Implements IDiscFormat2Data.CancelWrite
            m_Cancel = True
        End Sub

        Private Sub Report(ByVal action As IMAPI_FORMAT2_DATA_WRITE_ACTION, ByVal start As Integer, ByVal count As Integer, ByVal last As Integer)
            RaiseEvent Update(Me, New DiscFormat2DataEventArgs With {.Action = action, .Start = start, .Count = count, .Last = last})
            If m_Cancel Then Throw New COMException("The request was canceled.", E_IMAPI_REQUEST_CANCELLED)
        End Sub

        ''' <summary>
        ''' Writes the whole stream to the disc's image file, then reads it back to verify when the
        ''' level is full. The disc is no longer blank afterwards.
        ''' </summary>
        Public Sub Write(ByVal data As IStream) Implements IDiscFormat2Data.Write
            Dim s As Dictionary(Of String, String) = Drive.Disc()
            Dim media As IMAPI_MEDIA_PHYSICAL_TYPE = MsftDiscRecorder2Class.MediaType(s)
            Dim stat As ComTypes.STATSTG = Nothing
            m_Cancel = False
            data.Stat(stat, 1)
            Dim count As Integer = CInt((stat.cbSize + 2047) \ 2048)
            Report(IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_VALIDATING_MEDIA, 0, count, 0)
            ' Any disc with written sectors is refused, and StartLba is always 0; IMAPI2 can
            ' append a session to appendable media.
            If CLng(s("used")) <> 0 Then Throw New COMException("The media is not blank.", E_IMAPI_DF2DATA_MEDIA_NOT_BLANK)
            If count > CInt(s("sectors")) Then Throw New COMException("The stream is too large for the current media.", E_IMAPI_DF2DATA_STREAM_TOO_LARGE_FOR_CURRENT_MEDIA)
            If media = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW OrElse media = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW_DUALLAYER OrElse media = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDRE Then
                Report(IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_FORMATTING_MEDIA, 0, count, 0)
            End If
            Report(IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_INITIALIZING_HARDWARE, 0, count, 0)
            Report(IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_CALIBRATING_POWER, 0, count, 0)
            Dim sector(2047) As Byte, written As Integer = 0
            data.Seek(0, 0, IntPtr.Zero)
            Using disc As New FileStream(Drive.ImagePath, FileMode.Create, FileAccess.Write)
                Do While written < count
                    Array.Clear(sector, 0, 2048)
                    ReadFully(data, sector)
                    disc.Write(sector, 0, 2048)
                    written += 1
                    ' Like IMAPI2, a bounded number of reports whatever the size: one for each whole percent, and the last sector.
                    If CLng(written) * 100 \ count <> CLng(written - 1) * 100 \ count OrElse written = count Then Report(IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_WRITING_DATA, 0, count, written)
                Loop
            End Using
            s("used") = CStr(count)
            s("speed") = CStr(m_Speed)
            Drive.SaveState(s)
            Report(IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_FINALIZATION, 0, count, written)
            ' Only the full level verifies here; with the quick level nothing is read back,
            ' whereas IMAPI2 also checks the quick level.
            If BurnVerificationLevel = IMAPI_BURN_VERIFICATION_LEVEL.IMAPI_BURN_VERIFICATION_FULL Then
                Report(IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_VERIFYING, 0, count, written)
                Dim expected(2047) As Byte, actual(2047) As Byte
                data.Seek(0, 0, IntPtr.Zero)
                Using disc As FileStream = File.OpenRead(Drive.ImagePath)
                    For i As Integer = 1 To count
                        Array.Clear(expected, 0, 2048)
                        ReadFully(data, expected)
                        If disc.Read(actual, 0, 2048) <> 2048 OrElse Not expected.SequenceEqual(actual) Then
                            Throw New COMException("Verification failed: the disc differs from the image at sector " & (i - 1) & ".", E_FAIL)
                        End If
                    Next
                End Using
            End If
            Report(IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_COMPLETED, 0, count, written)
        End Sub

        Private Shared Sub ReadFully(ByVal data As IStream, ByVal buffer As Byte())
            Dim got As IntPtr = Marshal.AllocHGlobal(4)
            Try
                Dim total As Integer = 0, n As Integer
                Do
                    Dim part(buffer.Length - total - 1) As Byte
                    data.Read(part, part.Length, got)
                    n = Marshal.ReadInt32(got)
                    Array.Copy(part, 0, buffer, total, n)
                    total += n
                Loop While n > 0 AndAlso total < buffer.Length
            Finally
                Marshal.FreeHGlobal(got)
            End Try
        End Sub
    End Class

    Public Interface DiscFormat2Erase_Event
        Event Update(ByVal sender As Object, ByVal elapsedSeconds As Integer, ByVal expectedSeconds As Integer)
    End Interface

    Public Interface MsftDiscFormat2Erase
        Inherits DiscFormat2Erase_Event
        Property ClientName As String
        Property FullErase As Boolean
        Property Recorder As IDiscRecorder2
        Sub EraseMedia()
    End Interface

    Public Class MsftDiscFormat2EraseClass
        Implements MsftDiscFormat2Erase

        Public Event Update(ByVal sender As Object, ByVal elapsedSeconds As Integer, ByVal expectedSeconds As Integer) Implements DiscFormat2Erase_Event.Update
        Public Property ClientName As String Implements MsftDiscFormat2Erase.ClientName
        Public Property FullErase As Boolean Implements MsftDiscFormat2Erase.FullErase
        Public Property Recorder As IDiscRecorder2 Implements MsftDiscFormat2Erase.Recorder

        ''' <summary>Empties a rewritable disc; a full erase reports more steps than a quick one.</summary>
        Public Sub EraseMedia() Implements MsftDiscFormat2Erase.EraseMedia
            Dim drive As MsftDiscRecorder2Class = DirectCast(Recorder, MsftDiscRecorder2Class)
            Dim s As Dictionary(Of String, String) = drive.Disc()
            Select Case MsftDiscRecorder2Class.MediaType(s)
                Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDRW, IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDDASHRW, IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW,
                     IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW_DUALLAYER, IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDRAM, IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_HDDVDRAM,
                     IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDRE
                Case Else
                    Throw New COMException("The media can not be erased.", E_IMAPI_RECORDER_MEDIA_INCOMPATIBLE)
            End Select
            ' The update steps are counts, not seconds, and all are raised at once with no
            ' waiting, unlike IMAPI2's timed progress.
            Dim total As Integer = If(FullErase, 4, 1)
            For elapsed As Integer = 0 To total
                RaiseEvent Update(Me, elapsed, total)
            Next
            File.Delete(drive.ImagePath)
            s("used") = "0"
            drive.SaveState(s)
        End Sub
    End Class
End Namespace
