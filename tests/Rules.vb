Imports System.Globalization
Imports System.Threading
Imports fDVDb
Imports IMAPI2.Interop

''' <summary>The rules that the jobs rest on, through modFunctions as the forms call it.</summary>
Public Class Rules

    <Fact> Sub FS_AddFile_SkipsDuplicatesAndRefusesWhatDoesNotFit()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   Dim files = UI.MakeFiles("rules", 100, 200)
                   Dim sizeOK, capacityOK As Boolean
                   ' With a disc size of 0 the limit checked is 734003200 bytes; the image starts
                   ' 150 bytes below it.
                   g_u64DiscSize = 0 : g_u64ImageSize = 734003200 - 150
                   FS_AddFile(Root(m), files(0), sizeOK, capacityOK)
                   ' The same path in upper case counts as a duplicate, so it is skipped and
                   ' reports enough capacity.
                   FS_AddFile(Root(m), files(0).ToUpper(), sizeOK, capacityOK)
                   Assert.True(capacityOK)
                   FS_AddFile(Root(m), files(1), sizeOK, capacityOK)
                   ' 734003150 + 200 = 734003350 would pass the limit, so the second file is
                   ' refused and only the first counts.
                   Assert.False(capacityOK)
                   Assert.Equal(1UI, CType(Root(m).Tag, NODEDATA).uCount)
                   Assert.Equal(734003200UL - 50UL, g_u64ImageSize)
                   g_u64DiscSize = 734003200UL + 1000UL
                   ' With a disc of 734003200 + 1000 bytes the limit follows the disc size, and
                   ' the 200-byte file fits.
                   FS_AddFile(Root(m), files(1), sizeOK, capacityOK)
                   Assert.True(capacityOK)
                   ' The nodes and the image size are shared state, so they are reset for the
                   ' tests that follow.
                   DeleteAllNodes()
                   g_u64ImageSize = 0UL
               End Sub)
    End Sub

    <Fact> Sub FolderNamesAreCaseSensitiveAndFileNamesAreNot()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   Dim files = UI.MakeFiles("case", 1)
                   Dim sizeOK, capacityOK As Boolean
                   FS_AddFile(Root(m), files(0), sizeOK, capacityOK)
                   TV_AddNode(Root(m), "Docs", False)
                   ' Only the file name is compared, without case: the directory part of the path
                   ' plays no part.
                   Assert.True(FS_FileExists("/elsewhere/FILE0.BIN", Root(m)))
                   Assert.True(FS_FolderExists("/x/Docs", Root(m)))
                   ' Folder names are compared with case, so "docs" is not found.
                   Assert.False(FS_FolderExists("/x/docs", Root(m)))
               End Sub)
    End Sub

    <Fact> Sub Deletions_KeepTheImageSizeTheSumOfWhatIsLeft()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   Dim files = UI.MakeFiles("del", 1, 10, 100, 1000)
                   Dim sizeOK, capacityOK As Boolean
                   Dim a = TV_AddNode(Root(m), "a", False), b = TV_AddNode(a, "b", False)
                   FS_AddFile(Root(m), files(0), sizeOK, capacityOK)
                   FS_AddFile(a, files(1), sizeOK, capacityOK)
                   FS_AddFile(a, files(2), sizeOK, capacityOK)
                   FS_AddFile(b, files(3), sizeOK, capacityOK)
                   FS_DeleteFile(a, 2)
                   ' Indexes 2 and −1 are out of range for a's two files and change nothing: 1 +
                   ' 10 + 100 + 1000 = 1111.
                   FS_DeleteFile(a, -1)
                   Assert.Equal(1111UL, g_u64ImageSize)
                   FS_DeleteFile(a, 0)
                   ' Deleting index 0 removes the 10-byte file and moves the remaining file to
                   ' index 0: 1111 − 10 = 1101.
                   Assert.Equal("file2.bin", IO.Path.GetFileName(CType(a.Tag, NODEDATA).NodeFiles(0).strFilePath))
                   Assert.Equal(1101UL, g_u64ImageSize)
                   ' Deleting a takes its 100-byte file and its child b's 1000 bytes, leaving the
                   ' root's 1 byte.
                   DeleteNode(a)
                   Assert.Equal(1UL, g_u64ImageSize)
                   DeleteAllNodes()
                   Assert.Equal(0UL, g_u64ImageSize)
               End Sub)
    End Sub

    <Fact> Sub SpeedsRoundHalvesUpAndUnlistedMediaGetKBs()
        ' The KB/s figure is twice the value passed in: 1500 becomes 3000 KB/s, shown with the
        ' speed factor for the media type.
        Assert.Equal("20x (3000 KB/s)", ConvertSctPerScnToSpeedX("1500", IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDR))
        ' 7 / 2 = 3.5 rounds up to 4, while 4 / 3 ≈ 1.33 rounds to 1.
        Assert.Equal(4, ConvClose(7, 2))
        Assert.Equal(1, ConvClose(4, 3))
        ' The DVD+R and unlisted media types get only the KB/s figure, without a speed factor.
        Assert.Equal("60 KB/s", ConvertSctPerScnToSpeedX("30", IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSR))
        Assert.Equal("3000 KB/s", ConvertSctPerScnToSpeedX("1500", IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DISK))
    End Sub

    <Fact> Sub FormatFileSize_ChangesUnitAtEachThreshold()
        ' The invariant culture gives "." as the decimal point; it is set on the thread running
        ' this test, not on the UI thread.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        ' 1 takes the singular Byte; 1048575 shows as 1024.0 KB because 1023.999 rounds up to one
        ' decimal before the MB threshold of 1048576 is reached.
        Assert.Equal({"1 Byte", "1023 Bytes", "1.0 KB", "1024.0 KB", "1.0 MB", "1.0 GB"},
                     {1L, 1023L, 1024L, 1048575L, 1048576L, 1073741824L}.Select(Function(n) FormatFileSize(n)))
    End Sub

    <Fact> Sub GetTodayStr_HasEnglishMonthAndNoLeadingZero()
        Assert.Equal(Date.Today.ToString("MMM d, yyyy", CultureInfo.InvariantCulture), GetTodayStr())
    End Sub

    ''' <summary>
    ''' Rewritable CD and BD media are erasable; write-once DVD+R is not.
    ''' </summary>
    <Fact> Sub OnlyRewritableDiscsAreErasable()
        Assert.True(IsDiscErasable(IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDRW))
        Assert.True(IsDiscErasable(IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDRE))
        Assert.False(IsDiscErasable(IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSR))
    End Sub
End Class
