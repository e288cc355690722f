' Helper routines for a disc-burning window: they keep a tree of folder nodes, where each node
' made by TV_AddNode carries a NODEDATA tag listing that folder's own files, and a running total
' g_u64ImageSize that each add or delete adjusts by the sizes it adds or removes. AddFiles and
' AddFolder drive the dialogs and call FS_AddFile or the recursive FS_AddFolder. They then refresh
' the list with ShowFilesForNode and the command state with SomethingSelected. FS_DeleteFile,
' DeleteNode and DeleteAllNodes subtract from the total and refresh the same way. The rest covers
' IMAPI2 recorder enumeration, media names and speeds, registry settings and drawing a disc fill
' gauge.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices.Marshal, System.Runtime.InteropServices
Imports IMAPI2.Interop
Module modFunctions

    ''' <summary>
    ''' Sets the status-bar label text; bolImageRed False picks the green icon, True the red one.
    ''' </summary>
    Sub SetStatusStripStatus(ByVal strText As String, ByVal bolImageRed As Boolean)
        frmMain.stsStatusStrip.Items.Item("sstLabel").Text = strText
        frmMain.stsStatusStrip.Items.Item("sstLabel").Image = IIf(bolImageRed = False, My.Resources.pngGreen, My.Resources.pngRed)
    End Sub
    ''' <summary>
    ''' Builds a folder node: with bolRoot True it goes straight into the tree view and ParentNode
    ''' is not used, otherwise it becomes a child of ParentNode. Each node gets a NODEDATA tag with
    ''' uCount 0 and a one-slot NodeFiles array, the shape FS_AddFile and FS_DeleteFile keep, where
    ''' the array's upper bound equals uCount.
    ''' </summary>
    Function TV_AddNode(ByRef ParentNode As TreeNode, ByVal strText As String, ByVal bolRoot As Boolean) As TreeNode
        'Create a new node and return it
        'See if this is a root level node
        'The root node is added to the tree view control.
        Dim NewNode As TreeNode
        If bolRoot = False Then
            NewNode = ParentNode.Nodes.Add(strText)
        Else
            NewNode = frmMain.tvwTreeView.Nodes.Add(strText)
        End If
        ' Image 0 marks a root and 1 a folder; the selected image is set the same so the icon
        ' doesn't change on selection.
        NewNode.ImageIndex = CInt(IIf(bolRoot = False, 1, 0))
        NewNode.SelectedImageIndex = NewNode.ImageIndex
        Dim nd As New NODEDATA
        nd.uCount = 0
        ReDim nd.NodeFiles(0)
        NewNode.Tag = nd
        'See if this is a root level node
        If Not bolRoot Then
            ' Expanding the parent makes the new child visible at once.
            ParentNode.Expand()
        End If
        Return NewNode
    End Function
    ''' <summary>
    ''' Gives today's date as a three-letter month, the day without padding, a comma and the year,
    ''' e.g. month 3 and day 5 give "Mar 5, " followed by the year.
    ''' </summary>
    Function GetTodayStr() As String
        Dim strDay As String

        Select Case Date.Today.Month
            Case 1
                strDay = "Jan"
            Case 2
                strDay = "Feb"
            Case 3
                strDay = "Mar"
            Case 4
                strDay = "Apr"
            Case 5
                strDay = "May"
            Case 6
                strDay = "Jun"
            Case 7
                strDay = "Jul"
            Case 8
                strDay = "Aug"
            Case 9
                strDay = "Sep"
            Case 10
                strDay = "Oct"
            Case 11
                strDay = "Nov"
            Case 12
                strDay = "Dec"
            Case Else
                strDay = CStr(Date.Today.Month)
        End Select
        strDay = strDay & " " & Date.Today.Day & ", " & Date.Today.Year
        Return strDay
    End Function
    ''' <summary>
    ''' Reads the three burn options through VB's GetSetting under the "Free DVD Burner" Settings
    ''' section of the current user's VB program settings; a missing value takes the default shown
    ''' (erase off, fast erase on, verify off), and CBool parses the "True"/"False" text that
    ''' SaveRegSettings writes.
    ''' </summary>
    Sub LoadRegSettings()
        g_bolEraseRW = CBool(GetSetting("Free DVD Burner", "Settings", "EraseRW", CStr(False)))
        g_bolFastErase = CBool(GetSetting("Free DVD Burner", "Settings", "FastErase", CStr(True)))
        g_bolVerify = CBool(GetSetting("Free DVD Burner", "Settings", "Verify", CStr(False)))
    End Sub
    ''' <summary>
    ''' Writes the same three keys LoadRegSettings reads, each as the text of its Boolean.
    ''' </summary>
    Sub SaveRegSettings()
        SaveSetting("Free DVD Burner", "Settings", "EraseRW", CStr(g_bolEraseRW))
        SaveSetting("Free DVD Burner", "Settings", "FastErase", CStr(g_bolFastErase))
        SaveSetting("Free DVD Burner", "Settings", "Verify", CStr(g_bolVerify))
    End Sub
    ''' <summary>
    ''' True only for the six rewritable physical types tested; every other type, unknown included,
    ''' gives False.
    ''' </summary>
    Function IsDiscErasable(ByVal DiscType As IMAPI_MEDIA_PHYSICAL_TYPE) As Boolean
        'BD-RE
        'CD-RW
        'DVD-RW or DVD+RW Disc
        'DVD-RAM
        'HD-DVD-RAM
        If DiscType = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDRE Or DiscType = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDRW _
            Or DiscType = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDDASHRW Or DiscType = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW _
            Or DiscType = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDRAM Or DiscType = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_HDDVDRAM Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Fills the combo box with one initialised recorder object per drive ID that IMAPI2's disc
    ''' master enumerates, then selects the first, so the combo holds recorder objects rather than
    ''' strings.
    ''' </summary>
    Sub RefreshOpticalRecorders(ByVal ctlCombo As ComboBox)
        Dim pDiscMaster As MsftDiscMaster2 = Nothing
        Dim pDiscRecorder As MsftDiscRecorder2
        Dim bstrUniqueRecorderId As String

        ctlCombo.Items.Clear()

        Try
            pDiscMaster = New MsftDiscMaster2Class()
            ' On an unsupported system the combo is left empty; the Finally block still runs on
            ' this Exit Sub and releases the disc master.
            If pDiscMaster.IsSupportedEnvironment = False Then Exit Sub
            For Each bstrUniqueRecorderId In pDiscMaster
                pDiscRecorder = New MsftDiscRecorder2Class()
                pDiscRecorder.InitializeDiscRecorder(bstrUniqueRecorderId)
                ctlCombo.Items.Add(pDiscRecorder)
            Next bstrUniqueRecorderId

            ' With no recorders, SelectedIndex is left untouched.
            If ctlCombo.Items.Count > 0 Then ctlCombo.SelectedIndex = 0
        Catch err As COMException
            ' The COMException's error code, an HRESULT, is shown in the caption.
            MessageBox.Show(err.Message, String.Format("Error:{0} - Please install IMAPI2", err.ErrorCode), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Only the disc master is released; the recorder objects stay alive as combo items.
            If Not pDiscMaster Is Nothing AndAlso IsComObject(pDiscMaster) Then ReleaseComObject(pDiscMaster)
        End Try
    End Sub
    Function ConvClose(ByVal iDividend As Int32, ByVal iDivisor As Int32) As Int32
        ' Rounds halves up: 7 / 2 = 3.5 gives 4, 5 / 3 ≈ 1.67 gives 2, and 4 / 3 ≈ 1.33 gives 1.
        ' iDivisor must not be zero.
        Dim iRet = CInt(Fix(iDividend / iDivisor))
        If iDividend / iDivisor - iRet >= 0.5 Then iRet += 1I
        Return iRet
    End Function
    ''' <summary>
    ''' Turns a speed string into a label such as "16x (2400 KB/s)". CInt throws on text that isn't
    ''' a number. The divisor is picked by media family (75 for CDs, 680 for DVDs, 2195 for Blu-ray,
    ''' 4568 for HD DVD) and the quotient is rounded by ConvClose; e.g. "1200" on CD-R gives 1200 /
    ''' 75 = 16.
    ''' </summary>
    Function ConvertSctPerScnToSpeedX(ByVal strSPS As String, ByVal CurMedia As IMAPI_MEDIA_PHYSICAL_TYPE) As String
        Dim iSpeedX As Int32 = 0

        Select Case CurMedia
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDR
                iSpeedX = ConvClose(CInt(strSPS), 2195) '2x=4390
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDRE
                iSpeedX = ConvClose(CInt(strSPS), 2195) '2x=4390
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDROM
                iSpeedX = ConvClose(CInt(strSPS), 2195) '2x=4390

            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDR
                iSpeedX = ConvClose(CInt(strSPS), 75)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDROM
                iSpeedX = ConvClose(CInt(strSPS), 75)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDRW
                iSpeedX = ConvClose(CInt(strSPS), 75)

            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDDASHR
                iSpeedX = ConvClose(CInt(strSPS), 680)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDDASHR_DUALLAYER
                iSpeedX = ConvClose(CInt(strSPS), 680)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDDASHRW
                iSpeedX = ConvClose(CInt(strSPS), 680)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSR
                iSpeedX = ConvClose(CInt(strSPS), 680)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSR_DUALLAYER
                iSpeedX = ConvClose(CInt(strSPS), 680)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW
                iSpeedX = ConvClose(CInt(strSPS), 680)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW_DUALLAYER
                iSpeedX = ConvClose(CInt(strSPS), 680)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDRAM
                iSpeedX = ConvClose(CInt(strSPS), 680)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDROM
                iSpeedX = ConvClose(CInt(strSPS), 680)

            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_HDDVDR
                iSpeedX = ConvClose(CInt(strSPS), 4568)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_HDDVDRAM
                iSpeedX = ConvClose(CInt(strSPS), 4568)
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_HDDVDROM
                iSpeedX = ConvClose(CInt(strSPS), 4568)
            Case Else
                iSpeedX = 0
        End Select
        ' Zero comes from media types not listed, or from a speed under half a unit, e.g. "30" on
        ' a CD gives 30 / 75 = 0.4, rounded to 0; then only the KB/s figure is returned.
        If iSpeedX > 0 Then
            ' The KB/s figure counts each unit as 2048 bytes, so it is twice the input: "1200"
            ' gives 2400 KB/s.
            Return CStr(iSpeedX) & "x (" & CStr(Fix(CInt(strSPS) * 2048 / 1024)) & " KB/s)"
        Else
            Return CStr(Fix(CInt(strSPS) * 2048 / 1024)) & " KB/s" 'Else return the speed in KB/s
        End If
    End Function
    ''' <summary>
    ''' Draws a disc seen at an angle: a flat ellipse top with the used share as a pie slice, over a
    ''' side band 23 px deep. The disc spans cX minus a 15 px margin on each side, is 95 px tall and
    ''' starts at iY; Gr is only drawn on, never disposed here.
    ''' </summary>
    Sub DrawDiscPercentage(ByRef Gr As Graphics, ByVal cX As Int32, ByVal iY As Int32, ByVal fPercent As Single)
        ' Pens.Black is a shared stock pen, so it is left out of the disposal at the end.
        Dim PenBlack As Pen = Pens.Black
        Dim iptPath, i3DSides As New GraphicsPath
        Dim iOccupiedColor As Color = Color.FromArgb(153, 217, 234)
        Dim i3DSidesColor As Color = Color.FromArgb(44, 177, 211)
        Dim i3DTopColor As Color = Color.FromArgb(248, 248, 248)
        Dim iSidesColor As Color = Color.FromArgb(210, 210, 210)
        Dim OccupiedColor As New SolidBrush(iOccupiedColor)
        Dim ptColor3DSides As New SolidBrush(i3DSidesColor)
        Dim Color3DTop As New SolidBrush(i3DTopColor)
        Dim ptColorSides As New SolidBrush(iSidesColor)
        Dim fSweepAngle As Single
        Dim iX1 As Int32 = 15
        Dim iY1 As Int32 = iY
        Dim iWidth As Int32 = cX - iX1 * 2
        Dim iHeight As Int32 = 95
        Dim iDepth As Int32 = 23
        ' Vertical centre of the top ellipse, where its left and right edges lie and where the
        ' side band's vertical edges start.
        Dim i3DBase As Int32 = CInt(iY1 + iHeight / 2)
        Dim iHalfWidth As Int32 = CInt(iX1 + iWidth / 2)

        ' Values over 100 are capped so the sweep never passes a full circle; e.g. 25 gives a 90°
        ' sweep.
        If fPercent > 100 Then fPercent = 100
        fSweepAngle = CSng(fPercent / 100 * 360)

        Gr.FillEllipse(Color3DTop, iX1, iY1, iWidth, iHeight) 'Draw the 3D top part of the disc
        ' GDI+ angles run clockwise from the right edge, so the slice starts at the right and
        ' grows through the front (lower) half first.
        Gr.FillPie(OccupiedColor, iX1, iY1, iWidth, iHeight, 0, fSweepAngle) 'Draw the occupied percentage on top
        ' Builds the full front band: the lower half of the top ellipse reversed to run left to
        ' right, down the right edge, back along the lower half of the ellipse shifted down by
        ' iDepth, then closed up the left edge.
        iptPath.AddArc(iX1, iY1, iWidth, iHeight, 0, 180)
        iptPath.Reverse()
        iptPath.AddLine(iX1 + iWidth, i3DBase, iX1 + iWidth, i3DBase + iDepth)
        iptPath.AddArc(iX1, iY1 + iDepth, iWidth, iHeight, 0, 180)
        iptPath.CloseFigure()
        ' Below 180° only part of the front is used, so the band is grey and the used part is
        ' painted over it next; from 180° up the whole visible band takes the used colour.
        Gr.FillPath(IIf(fSweepAngle < 180, ptColorSides, ptColor3DSides), iptPath)
        If fSweepAngle < 180 Then
            ' Same outline as the band but only over 0 to fSweepAngle, so the coloured sliver
            ' starts at the right edge under the pie slice.
            i3DSides.AddArc(iX1, iY1, iWidth, iHeight, 0, fSweepAngle)
            i3DSides.Reverse()
            i3DSides.AddLine(iX1 + iWidth, i3DBase, iX1 + iWidth, i3DBase + iDepth)
            i3DSides.AddArc(iX1, iY1 + iDepth, iWidth, iHeight, 0, fSweepAngle)
            i3DSides.CloseFigure()
            Gr.FillPath(ptColor3DSides, i3DSides)
        End If
        'Draw the borders
        Gr.DrawEllipse(PenBlack, iX1, iY1, iWidth, iHeight)
        Gr.DrawArc(PenBlack, iX1, iY1 + iDepth, iWidth, iHeight, 0, 180)
        Gr.DrawLine(PenBlack, iX1, i3DBase, iX1, i3DBase + iDepth)
        Gr.DrawLine(PenBlack, iX1 + iWidth, i3DBase, iX1 + iWidth, i3DBase + iDepth)
        OccupiedColor.Dispose() : ptColor3DSides.Dispose() : Color3DTop.Dispose() : ptColorSides.Dispose()
        iptPath.Dispose() : i3DSides.Dispose()
    End Sub
    ''' <summary>
    ''' Gives a display name for each IMAPI2 physical media type; any value not listed falls back to
    ''' "Unknown Media Type", like the explicit unknown type.
    ''' </summary>
    Function MediaTypeToString(ByVal MediaType As IMAPI_MEDIA_PHYSICAL_TYPE) As String
        Select Case MediaType
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_UNKNOWN
                Return "Unknown Media Type"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDROM
                Return "CD-ROM"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDR
                Return "CD-R"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_CDRW
                Return "CD-RW"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDROM
                Return "DVD ROM"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDRAM
                Return "DVD-RAM"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSR
                Return "DVD+R"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW
                Return "DVD+RW"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSR_DUALLAYER
                Return "DVD+R Dual Layer"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDDASHR
                Return "DVD-R"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDDASHRW
                Return "DVD-RW"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDDASHR_DUALLAYER
                Return "DVD-R Dual Layer"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DISK
                Return "random-access writes"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_DVDPLUSRW_DUALLAYER
                Return "DVD+RW DL"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_HDDVDROM
                Return "HD DVD-ROM"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_HDDVDR
                Return "HD DVD-R"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_HDDVDRAM
                Return "HD DVD-RAM"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDROM
                Return "Blu-ray DVD (BD-ROM)"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDR
                Return "Blu-ray media"
            Case IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_BDRE
                Return "Blu-ray Rewritable media"
            Case Else
                Return "Unknown Media Type"
        End Select
    End Function
    ''' <summary>
    ''' Sets the add, remove and burn commands on the menu, toolbar and button. With no recorder in
    ''' g_DiscRecorder all are disabled; with one, adding is enabled and burning only when there is
    ''' something to burn.
    ''' </summary>
    Sub SomethingSelected()
        'Something can be selected
        If g_DiscRecorder Is Nothing Then
            frmMain.mnuOpAddFiles.Enabled = False
            frmMain.mnuOpAddFolder.Enabled = False
            frmMain.mnuOpRemoveItem.Enabled = False
            frmMain.mnuOpStartBurning.Enabled = False
            frmMain.tsbAddFiles.Enabled = False
            frmMain.tsbAddFolder.Enabled = False
            frmMain.tsbRemoveItem.Enabled = False
            frmMain.tsbBurn.Enabled = False
            frmMain.btnBurn.Enabled = False
        Else
            frmMain.mnuOpAddFiles.Enabled = True
            frmMain.mnuOpAddFolder.Enabled = True
            frmMain.tsbAddFiles.Enabled = True
            frmMain.tsbAddFolder.Enabled = True
            ' GetNodeCount(True) counts every node in the tree, so more than 1 means folder nodes
            ' exist even when the current list is empty.
            If frmMain.lvwListView.Items.Count > 0 Or frmMain.tvwTreeView.GetNodeCount(True) > 1 Then
                frmMain.btnBurn.Enabled = True
                frmMain.tsbBurn.Enabled = True
                frmMain.mnuOpStartBurning.Enabled = True
            Else
                frmMain.btnBurn.Enabled = False
                frmMain.tsbBurn.Enabled = False
                frmMain.mnuOpStartBurning.Enabled = False
            End If
        End If
        frmMain.Invalidate()
    End Sub

    ''' <summary>
    ''' Checks only the node's own files, comparing names without folders and ignoring case, so
    ''' "C:\a\Report.txt" and "D:\b\report.TXT" count as the same file.
    ''' </summary>
    Function FS_FileExists(ByVal strFile As String, ByRef Node As TreeNode) As Boolean
        Dim i As UInt32
        Dim nd As NODEDATA = CType(Node.Tag, NODEDATA)

        If nd.uCount < 1 Then Return False

        For i = 0 To nd.uCount - 1
            If StrComp(My.Computer.FileSystem.GetName(nd.NodeFiles(i).strFilePath), My.Computer.FileSystem.GetName(strFile), CompareMethod.Text) = 0 Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Looks only at the node's direct children, comparing PathFindFileName(strFolder) with each
    ''' child's text case-sensitively, so unlike FS_FileExists "Docs" and "docs" differ here. The
    ''' loop doesn't stop at a match, but the result is the same.
    ''' </summary>
    Function FS_FolderExists(ByVal strFolder As String, ByRef Node As TreeNode) As Boolean
        Dim i As UInt32
        Dim count As UInt32 = CType(Node.GetNodeCount(False), UInt32)
        Dim nodetmp As TreeNode = Nothing
        Dim bRet As Boolean = False

        If count < 1 Then Return False

        ' Children are walked with FirstNode, then NextNode, count times.
        For i = 0 To count - 1
            If i = 0 Then
                nodetmp = Node.FirstNode
            Else
                nodetmp = nodetmp.NextNode
            End If
            If StrComp(PathFindFileName(strFolder), nodetmp.Text, CompareMethod.Binary) = 0 Then bRet = True
        Next

        Return bRet
    End Function
    ''' <summary>
    ''' Adds one file to the node's list and to the image total, with ref_SizeOK and ref_CapacityOK
    ''' telling why a file was refused. A duplicate name is skipped silently with both set True, so
    ''' callers can't tell a skip from a success.
    ''' </summary>
    Sub FS_AddFile(ByRef Node As TreeNode, ByVal strFile As String, ByRef ref_SizeOK As Boolean, ByRef ref_CapacityOK As Boolean)
        Dim lngFileSize As Int64 = 0
        'If the file is already added, skip it
        If FS_FileExists(strFile, Node) Then
            ref_SizeOK = True : ref_CapacityOK = True : Exit Sub
        End If
        ' FileLen throws if the file can't be found; nothing here catches it.
        lngFileSize = FileLen(strFile)
        'Check if the file size is too large: over 2 GB it is refused for its size alone, with no space warning
        If lngFileSize > Integer.MaxValue Then ref_SizeOK = False : ref_CapacityOK = True : Exit Sub
        ref_SizeOK = True
        Dim u64MaxSize As UInt64 'Defaults to 700 MB when no disc size is known
        ' The limit is g_u64DiscSize, or 734003200 bytes (700 × 1024 × 1024) when that is zero.
        If CDec(g_u64DiscSize) = 0 Then
            u64MaxSize = 734003200
        Else
            u64MaxSize = g_u64DiscSize
        End If

        'Check if the space is available
        If CDec(u64MaxSize - g_u64ImageSize) < lngFileSize Then
            ref_CapacityOK = False
            Exit Sub
        Else
            ref_CapacityOK = True
        End If
        Dim nd As NODEDATA = CType(Node.Tag, NODEDATA)
        ' Grows the array by one: the file goes in slot uCount, then uCount is incremented, so the
        ' upper bound again equals uCount and the last slot stays spare.
        ReDim Preserve nd.NodeFiles(CInt(nd.uCount + 1))
        nd.NodeFiles(nd.uCount).strFilePath = strFile
        nd.NodeFiles(nd.uCount).lngFileSize = lngFileSize
        nd.uCount += 1
        ' The updated nd is stored back into Tag so the node keeps the new list.
        Node.Tag = nd

        ' The total is raised only after the file passes both checks.
        g_u64ImageSize += lngFileSize
        frmMain.Invalidate()
    End Sub
    ''' <summary>
    ''' Picks the unit by binary thresholds and shows one decimal: 1536 gives "1.5 KB". Values just
    ''' under a boundary can round up, e.g. 1048575 gives "1024.0 KB"; 0 gives "0 Bytes".
    ''' </summary>
    Function FormatFileSize(ByVal lFileSize As Int64) As String
        If lFileSize = 1 Then Return "1 Byte"
        If lFileSize < 1024 Then Return CStr(lFileSize) & " Bytes" 'If the file is less than 1 kb show in bytes
        If lFileSize >= 1024 And lFileSize < 1048576 Then
            'If the file is less than 1 mb show in kilobytes
            Return String.Format("{0:0.0} KB", lFileSize / 1024)
        ElseIf lFileSize >= 1048576 And lFileSize < 1073741824 Then
            'If the file is more than or equal to 1 megabyte, show in megabytes
            Return String.Format("{0:0.0} MB", lFileSize / 1024 / 1024)
        Else
            'If the file is more than or equal to 1 gigabyte, show in gigabytes
            Return String.Format("{0:0.0} GB", lFileSize / 1024 / 1024 / 1024)
        End If
    End Function
    ''' <summary>
    ''' Rebuilds the list view for one node; the list and its image list are both cleared first so
    ''' each file's icon sits at the same index i as its item.
    ''' </summary>
    Sub ShowFilesForNode(ByRef Node As TreeNode)
        Dim i As Int32
        Dim lvwItem As ListViewItem
        Dim nd As NODEDATA = CType(Node.Tag, NODEDATA)
        frmMain.lvwListView.Items.Clear()
        frmMain.imlLV.Images.Clear()

        For i = 0 To CInt(nd.uCount - 1)
            Dim iciTypeIcon As Image
            'Get the file's icon
            If My.Computer.FileSystem.FileExists(nd.NodeFiles(i).strFilePath) Then 'Try the file
                Dim shfi As New SHFILEINFO
                Dim hImgSmall As IntPtr
                hImgSmall = SHGetFileInfo(nd.NodeFiles(i).strFilePath, 0, shfi, CType(System.Runtime.InteropServices.Marshal.SizeOf(shfi), UInt32), 257)
                If Not shfi.hIcon = IntPtr.Zero Then
                    Dim iiImgIcon As New IconConverter
                    Dim icoImgIcon As Icon = Icon.FromHandle(shfi.hIcon)
                    Try
                        iciTypeIcon = CType(iiImgIcon.ConvertTo(icoImgIcon, GetType(Image)), Image)
                    Catch ex As NotSupportedException
                        GoTo DoFakeIcon
                    End Try
                    ' The icon handle is destroyed once the Image has been made from it.
                    DestroyIcon(shfi.hIcon)
                Else
DoFakeIcon:
                    iciTypeIcon = My.Resources.lvFile
                End If
            Else
                iciTypeIcon = My.Resources.lvFile
            End If

            frmMain.imlLV.Images.Add(iciTypeIcon)
            lvwItem = frmMain.lvwListView.Items.Add(My.Computer.FileSystem.GetName(nd.NodeFiles(i).strFilePath), i)
            lvwItem.SubItems.Add(FormatFileSize(nd.NodeFiles(i).lngFileSize))
        Next i
    End Sub

    ''' <summary>
    ''' Adds a folder as a new child of Node, then its files and, recursively, its subfolders under
    ''' that new node. Any refused file anywhere below turns the matching output flag False. A
    ''' folder whose name already exists among Node's children is skipped with both flags True.
    ''' </summary>
    Sub FS_AddFolder(ByRef Node As TreeNode, ByVal strFolder As String, ByRef ref_SizeOK As Boolean, ByRef ref_CapacityOK As Boolean)
        Dim lngEntries As Int64
        Dim colEntries As ObjectModel.ReadOnlyCollection(Of String) = Nothing
        Dim i As Int64
        Dim bSizeOK, bCapacityOK As Boolean
        Dim bItemSizeOK, bItemCapacityOK As Boolean
        Dim newNode As TreeNode
        'Assume the sizes are OK
        bSizeOK = True : bCapacityOK = True
        'See if the folder is already added
        If FS_FolderExists(CheckedPath(strFolder), Node) Then
            ref_SizeOK = bSizeOK : ref_CapacityOK = bCapacityOK : Exit Sub
        End If
        'Else add the folder
        newNode = TV_AddNode(Node, CheckedPath(PathFindFileName(strFolder)), False)
        'To show something is going on
        Application.DoEvents()
        'Add files
        Try
            ' If the folder can't be read, lngEntries stays 0 and its files are skipped without a
            ' message.
            lngEntries = My.Computer.FileSystem.GetFiles(strFolder).Count
            colEntries = My.Computer.FileSystem.GetFiles(strFolder)
        Catch
        End Try
        If lngEntries > 0 Then
            For i = 0 To lngEntries - 1
                SetStatusStripStatus("Adding file: " & colEntries.Item(CInt(i)), False)
                FS_AddFile(newNode, colEntries.Item(CInt(i)), bItemSizeOK, bItemCapacityOK)
                If bItemSizeOK = False Then bSizeOK = False
                If bItemCapacityOK = False Then bCapacityOK = False
                Application.DoEvents()
                ' A True Tag on frmBusy stops the scan with the flags gathered so far. The Tag
                ' isn't reset here, so each enclosing recursive call also sees it after its child
                ' returns and stops too.
                If frmBusy.Tag = True Then
                    ref_SizeOK = bSizeOK : ref_CapacityOK = bCapacityOK
                    Exit Sub
                End If
            Next i
        End If
        'Add subfolders
        Try
            lngEntries = My.Computer.FileSystem.GetDirectories(strFolder).Count
            colEntries = My.Computer.FileSystem.GetDirectories(strFolder)
        Catch
        End Try
        If lngEntries > 0 Then
            For i = 0 To lngEntries - 1
                ' One recursion level per subfolder, so the call depth follows the folder tree's
                ' depth.
                FS_AddFolder(newNode, colEntries.Item(CInt(i)), bItemSizeOK, bItemCapacityOK)
                If bItemSizeOK = False Then bSizeOK = False
                If bItemCapacityOK = False Then bCapacityOK = False
                Application.DoEvents()
                If frmBusy.Tag = True Then
                    ref_SizeOK = bSizeOK : ref_CapacityOK = bCapacityOK
                    Exit Sub
                End If
            Next i
        End If
        ref_SizeOK = bSizeOK : ref_CapacityOK = bCapacityOK
    End Sub
    ''' <summary>
    ''' Sums only the files listed directly on this node, not its children; a node with no files
    ''' gives 0.
    ''' </summary>
    Function CalculateNodeDirectFilesSizes(ByRef Node As TreeNode) As Int64
        Dim i As Int32
        Dim lngSize As Int64 = 0
        Dim nd As NODEDATA = CType(Node.Tag, NODEDATA)

        For i = 0 To CInt(nd.uCount - 1)
            lngSize += nd.NodeFiles(i).lngFileSize
        Next i
        Return lngSize
    End Function
    ''' <summary>
    ''' Removes a node with its whole subtree, children first, so each node subtracts only its own
    ''' files and the total drops by the subtree's sum.
    ''' </summary>
    Sub DeleteNode(ByRef Node As TreeNode)
        Dim ChildNode As TreeNode
        ChildNode = Node.FirstNode
        Do Until ChildNode Is Nothing
            DeleteNode(ChildNode)
            ' FirstNode is read again each pass because the previous child has just been removed.
            ChildNode = Node.FirstNode
        Loop
        Dim lSize As Int64
        lSize = CalculateNodeDirectFilesSizes(Node)
        Dim nd As NODEDATA = CType(Node.Tag, NODEDATA)
        ' The file list goes back to the empty shape TV_AddNode makes: count 0, one slot.
        nd.NodeFiles = New NDFILES(0) {}
        nd.uCount = 0
        Node.Tag = nd
        Node.Remove()
        g_u64ImageSize -= lSize
        frmMain.Invalidate()

        ' Runs once per removed node, recursive ones included.
        SomethingSelected()
    End Sub
    ''' <summary>
    ''' Empties the project but keeps the root node held in tvwTreeView.Tag: each child subtree goes
    ''' through DeleteNode, then the root's own files are cleared and subtracted.
    ''' </summary>
    Sub DeleteAllNodes()
        Dim ChildNode As TreeNode
        Dim RootNode As TreeNode = CType(frmMain.tvwTreeView.Tag, TreeNode)
        ChildNode = RootNode.FirstNode
        Do Until ChildNode Is Nothing
            DeleteNode(ChildNode)
            ChildNode = RootNode.FirstNode
        Loop
        Dim lSize As Int64
        lSize = CalculateNodeDirectFilesSizes(RootNode)
        Dim nd As NODEDATA = CType(RootNode.Tag, NODEDATA)
        nd.NodeFiles = New NDFILES(0) {}
        nd.uCount = 0
        RootNode.Tag = nd
        g_u64ImageSize -= lSize
        frmMain.Invalidate()

        SomethingSelected()
    End Sub

    ''' <summary>
    ''' Lets the user pick files and adds each to the selected node while the busy form shows;
    ''' Cancel returns with no change. Size and capacity refusals are gathered over all files and
    ''' reported once at the end, worded for one file or many.
    ''' </summary>
    Sub AddFiles(ByVal frmOwner As IWin32Window)
        Dim i As Int32
        Dim strFile As String
        Dim bSizeOK As Boolean = True : Dim bCapacityOK As Boolean = True

        frmMain.OpenFileDlg.Filter = "All files (*.*)|*.*"
        frmMain.OpenFileDlg.Title = "Select a file or multiple files to add"
        frmMain.OpenFileDlg.Multiselect = True
        Dim bItemSizeOK, bItemCapacityOK As Boolean
        Dim DlgResult As DialogResult

        DlgResult = frmMain.OpenFileDlg.ShowDialog(frmOwner)

        If DlgResult = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            frmBusy.Show(frmOwner)
        End If
        For i = 0 To frmMain.OpenFileDlg.FileNames.Count - 1
            strFile = frmMain.OpenFileDlg.FileNames(i)
            SetStatusStripStatus("Adding file: " & strFile, False)
            Application.DoEvents()
            ' For a single chosen file, a duplicate gets a message; FS_AddFile then skips it
            ' silently.
            If frmMain.OpenFileDlg.FileNames.Count = 1 Then 'If user selected only one file...
                If FS_FileExists(strFile, frmMain.tvwTreeView.SelectedNode) Then
                    MessageBox.Show("The file is already added.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            FS_AddFile(frmMain.tvwTreeView.SelectedNode, strFile, bItemSizeOK, bItemCapacityOK)

            If bItemSizeOK = False Then bSizeOK = False
            If bItemCapacityOK = False Then bCapacityOK = False
            ' A True Tag on frmBusy means cancel; it is reset to False before leaving so the next
            ' operation starts uncancelled.
            If frmBusy.Tag = True Then
                frmBusy.Tag = False
                Exit For
            End If
        Next i
        frmBusy.Close()
        SetStatusStripStatus("Ready", False)
        Application.DoEvents()
        If Not bSizeOK Then
            If frmMain.OpenFileDlg.FileNames.Count = 1 Then
                MessageBox.Show("Can not add the file because it is larger than 2 GB.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Some files weren't added because they are larger than 2 GB.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
        If Not bCapacityOK Then
            If frmMain.OpenFileDlg.FileNames.Count = 1 Then
                MessageBox.Show("There is not enough space in the disc to add the file.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Some files weren't added because there is not enough space in the disc.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
        ShowFilesForNode(frmMain.tvwTreeView.SelectedNode)
        SomethingSelected()
    End Sub
    ''' <summary>
    ''' E.g. "D:\" becomes "D", while "C:\Data" and "C:\Data\" come back unchanged.
    ''' </summary>
    Function CheckedPath(ByVal strPath As String) As String
        'Strips the trailing ":\" from a drive root path
        If Right(strPath, 2) = ":\" Then
            CheckedPath = Left(strPath, Len(strPath) - 2)
        Else
            CheckedPath = strPath
        End If
    End Function

    ''' <summary>
    ''' Lets the user pick one folder and adds it under the selected node with FS_AddFolder. A
    ''' folder already present gets a message, and FS_AddFolder then returns without adding.
    ''' </summary>
    Sub AddFolder(ByVal frmOwner As IWin32Window)
        Dim bSizeOK As Boolean = True : Dim bCapacityOK As Boolean = True
        Dim bItemSizeOK, bItemCapacityOK As Boolean
        Dim DlgResult As DialogResult

        frmMain.OpenFolderDlg.Description = "Select a folder to add"
        DlgResult = frmMain.OpenFolderDlg.ShowDialog(frmOwner)

        If DlgResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
        frmBusy.Show(frmOwner)
        If FS_FolderExists(CheckedPath(frmMain.OpenFolderDlg.SelectedPath), frmMain.tvwTreeView.SelectedNode) Then
            MessageBox.Show("The folder is already added.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        FS_AddFolder(frmMain.tvwTreeView.SelectedNode, frmMain.OpenFolderDlg.SelectedPath, bItemSizeOK, bItemCapacityOK)

        If bItemSizeOK = False Then bSizeOK = False
        If bItemCapacityOK = False Then bCapacityOK = False
        ' The cancel flag is cleared whether or not the scan was cancelled.
        frmBusy.Tag = False
        frmBusy.Close()
        SetStatusStripStatus("Ready", False)
        Application.DoEvents()

        If Not bSizeOK Then
            MessageBox.Show("Some files weren't added because they are larger than 2 GB.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If Not bCapacityOK Then
            MessageBox.Show("Some files weren't added because there is not enough free space to contain them.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ShowFilesForNode(frmMain.tvwTreeView.SelectedNode)
        SomethingSelected()
    End Sub
    ''' <summary>
    ''' Removes the file at iIndex by copying every other entry, in order, into a new NODEDATA; e.g.
    ''' files a, b, c with iIndex 1 give a, c and uCount 2. An index outside 0 to uCount - 1 is
    ''' ignored.
    ''' </summary>
    Sub FS_DeleteFile(ByRef Node As TreeNode, ByVal iIndex As Int32)
        Dim i, j As Int32
        Dim fSize As Int64 = 0
        Dim nd As NODEDATA = CType(Node.Tag, NODEDATA)
        Dim newnd As NODEDATA

        If iIndex < 0 Or iIndex > nd.uCount - 1 Then Exit Sub
        fSize = nd.NodeFiles(iIndex).lngFileSize
        newnd.uCount = nd.uCount - 1
        ' The new array's upper bound equals the new count, keeping the one-spare-slot shape
        ' FS_AddFile relies on.
        ReDim Preserve newnd.NodeFiles(CInt(newnd.uCount))
        j = 0
        For i = 0 To CInt(nd.uCount - 1)
            If i <> iIndex Then
                newnd.NodeFiles(j).strFilePath = nd.NodeFiles(i).strFilePath
                newnd.NodeFiles(j).lngFileSize = nd.NodeFiles(i).lngFileSize
                j += 1
            End If
        Next i
        Node.Tag = newnd

        ' The removed file's size comes off the total before the list and commands are refreshed.
        g_u64ImageSize -= fSize
        frmMain.Invalidate()

        'Redraw the lv
        ShowFilesForNode(Node)
        SomethingSelected()
    End Sub
End Module
