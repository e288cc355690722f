Imports IMAPI2.Interop
Module modGlobals

    'Drive options (frmDrvOptions); erase and verify are kept in the registry
    Public g_intWriteSpeed As Integer       'Sectors per second; 0 is the drive's fastest
    Public g_uiNOCs As UInteger             'Number of copies
    Public g_bolEraseRW As Boolean
    Public g_bolFastErase As Boolean
    Public g_bolVerify As Boolean
    'Disc parameters
    Public g_bolUDF As Boolean
    Public g_DiscRecorder As MsftDiscRecorder2
    'Sizes in bytes
    Public g_u64ImageSize As UInt64
    Public g_u64DiscSize As UInt64
    Public g_BurnData As BurnData

    ''' <summary>
    ''' A file of the layout.
    ''' </summary>
    Structure NDFILES
        Dim strFilePath As String
        Dim lngFileSize As Int64
    End Structure

    ''' <summary>
    ''' The files of a folder, kept in its tree node's Tag.
    ''' </summary>
    Structure NODEDATA
        Dim uCount As UInt32
        Dim NodeFiles() As NDFILES
    End Structure

    Enum TASK
        ERASING_DISC
        PREPARE_FOR_NEW_BURN
        WRITING_DISC
        ENDING_A_COPY
    End Enum

    Enum WZ_CHILD_FORM
        WCF_WELCOME
        WCF_SELDRIVE
        WCF_ADDFILES
        WCF_PARAMS
        WCF_FINISH
    End Enum

    ''' <summary>
    ''' What the burn worker hands to the UI thread with each progress report.
    ''' </summary>
    Class BurnData
        Public stmISO As System.Runtime.InteropServices.ComTypes.IStream
        Public WorkTask As TASK
        Public strMessage As String
        Public uiCurCopyNum As UInteger
        Public lStartLBA As Long
        Public lLastWrittenLBA As Long
        Public lSectorCount As Long
        Public CurrentAction As IMAPI_FORMAT2_DATA_WRITE_ACTION
    End Class
End Module
