Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Xunit
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests' bodies on one STA thread that owns every form, as the program's UI thread does,
''' with the stand-ins set up as the README's start command sets them, and answers the modal
''' dialogs that the program opens.
''' </summary>
Module UI
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Handlers As New ConcurrentQueue(Of Action(Of Form))
    Private ReadOnly Handled As New ConcurrentDictionary(Of Form, Boolean)
    ''' <summary>The messages of the message boxes that were answered, in order.</summary>
    Public ReadOnly Messages As New ConcurrentQueue(Of String)
    Public Recorders, Temp As String

    Sub New()
        Temp = Path.Combine(Path.GetTempPath(), "fdvdb-tests-" & Guid.NewGuid().ToString("N"))
        Recorders = Path.Combine(Temp, "recorders")
        Environment.SetEnvironmentVariable("FDVDB_RECORDERS", Recorders)
        Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "commands"))
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim ui As New Thread(Sub()
                                 For Each a As Action In Work.GetConsumingEnumerable()
                                     a()
                                 Next
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Dim watcher As New Thread(AddressOf Watch) With {.IsBackground = True}
        watcher.Start()
    End Sub

    ''' <summary>Runs body on the UI thread, failing after the time limit.</summary>
    Sub Run(ByVal body As Action, Optional ByVal seconds As Integer = 30)
        Dim done As New ManualResetEventSlim, err As Exception = Nothing
        Work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         err = ex
                     End Try
                     done.Set()
                 End Sub)
        Dim finished As Boolean = done.Wait(seconds * 1000)
        Dim h As Action(Of Form) = Nothing
        While Handlers.TryDequeue(h)
        End While
        If Not finished Then
            ' Closes the dialogs left open, so that the next test finds the UI thread free.
            Do Until done.Wait(500)
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.Modal Then f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                Next
            Loop
            Throw New TimeoutException("The UI thread did not finish in " & seconds & " s.")
        End If
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>The next modal dialog that opens is handed to handler, on its own thread.</summary>
    Sub OnDialog(ByVal handler As Action(Of Form))
        Handlers.Enqueue(handler)
    End Sub

    ''' <summary>The next modal dialogs that open are answered in turn with the buttons of those texts.</summary>
    Sub Answer(ByVal ParamArray buttons As String())
        For Each button As String In buttons
            OnDialog(Sub(f) Press(f, button))
        Next
    End Sub

    Sub Press(ByVal f As Control, ByVal text As String)
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then DirectCast(c, Button).PerformClick() : Return
            If c.Controls.Count > 0 Then Press(c, text)
        Next
    End Sub

    ''' <summary>Pumps messages until the condition holds or the time runs out.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > limit Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    Public StartState As String

    ''' <summary>The program's main window, shown once as the program shows it; the wizard that opens with it is closed.</summary>
    Function Main() As fDVDb.frmMain
        Dim m As fDVDb.frmMain = fDVDb.My.MyProject.Forms.frmMain
        If Not m.Visible Then
            OnDialog(Sub(f)
                         StartState &= "|" & f.Name
                         Press(f, "Close")
                     End Sub)
            m.Show()
            WaitFor(Function() StartState IsNot Nothing, 10)
            StartState = String.Join("|", m.Text, m.tvwTreeView.Nodes(0).Text, m.sstLabel.Text, m.lblRecorder.Text, m.lblCurDisc.Text) & StartState
        End If
        Return m
    End Function

    ''' <summary>A new job with one stand-in recorder, dvd, whose drive.txt takes the lines given.</summary>
    Function Fresh(ByVal ParamArray drive As String()) As fDVDb.frmMain
        Dim m As fDVDb.frmMain = Main()
        If Directory.Exists(Recorders) Then Directory.Delete(Recorders, True)
        Directory.CreateDirectory(Path.Combine(Recorders, "dvd"))
        File.WriteAllLines(Path.Combine(Recorders, "dvd", "drive.txt"), {"vendor=Stand-in", "product=dvd", "media=DVDPLUSRW", "sectors=2000", "used=0"}.Concat(drive))
        Answer("Yes")
        m.tsbNewJob.PerformClick()
        fDVDb.g_uiNOCs = 1 : fDVDb.g_intWriteSpeed = 0 : fDVDb.g_bolEraseRW = False : fDVDb.g_bolFastErase = True : fDVDb.g_bolVerify = False
        m.chkEjectDisc.Checked = True : m.chkShutdownPC.Checked = False
        ClearMessages()
        Return m
    End Function

    ''' <summary>The layout's root node, which the tree view's Tag holds.</summary>
    Function Root(ByVal m As fDVDb.frmMain) As TreeNode
        Return DirectCast(m.tvwTreeView.Tag, TreeNode)
    End Function

    ''' <summary>Takes the first recorder through the toolbar's Drive dialog.</summary>
    Sub SelectDrive(ByVal m As fDVDb.frmMain)
        Answer("OK")
        m.tsbSelDrive.PerformClick()
    End Sub

    ''' <summary>Files of the given sizes in a new folder under Temp; returns their paths.</summary>
    Function MakeFiles(ByVal folder As String, ByVal ParamArray sizes As Integer()) As String()
        Dim d As String = Path.Combine(Temp, folder)
        Directory.CreateDirectory(d)
        Dim paths As New List(Of String)
        For i As Integer = 0 To sizes.Length - 1
            paths.Add(Path.Combine(d, "file" & i & ".bin"))
            File.WriteAllBytes(paths(i), Enumerable.Range(0, sizes(i)).Select(Function(b) CByte((b * 7 + i) Mod 251)).ToArray())
        Next
        Return paths.ToArray()
    End Function

    ''' <summary>Adds the files through the toolbar and its file dialog, then answers the dialogs that follow in turn.</summary>
    Sub AddFiles(ByVal m As fDVDb.frmMain, ByVal files As String(), ByVal ParamArray answers As String())
        m.OpenFileDlg.InitialDirectory = Path.GetDirectoryName(files(0))
        m.OpenFileDlg.FileName = String.Join(" ", files.Select(Function(f) """" & Path.GetFileName(f) & """"))
        Answer("Open")
        Answer(answers)
        m.tsbAddFiles.PerformClick()
    End Sub

    ''' <summary>Adds the folder through the Operation menu and its folder dialog, then answers the dialogs that follow in turn.</summary>
    Sub AddFolder(ByVal m As fDVDb.frmMain, ByVal folder As String, ByVal ParamArray answers As String())
        m.OpenFolderDlg.SelectedPath = folder
        Answer("OK")
        Answer(answers)
        m.mnuOpAddFolder.PerformClick()
    End Sub

    ''' <summary>Burns through the Burn button and waits until the window is idle again.</summary>
    Sub Burn(ByVal m As fDVDb.frmMain)
        m.btnBurn.PerformClick()
        Assert.True(WaitFor(Function() Not m.WorkerThread.IsBusy AndAlso m.lblProgress.Text = "Idle", 60))
    End Sub

    ''' <summary>Runs action once, when the text of source (a control or a tool strip item) has met the condition for the nth time.</summary>
    Sub WhenText(ByVal source As ComponentModel.Component, ByVal condition As Func(Of String, Boolean), ByVal action As Action, Optional ByVal nth As Integer = 1)
        Dim changed As EventInfo = source.GetType().GetEvent("TextChanged")
        Dim handler As EventHandler = Nothing
        handler = Sub(sender, e)
                      If Not condition(CStr(CallByName(source, "Text", CallType.Get))) Then Return
                      nth -= 1
                      If nth > 0 Then Return
                      changed.RemoveEventHandler(source, handler)
                      action()
                  End Sub
        changed.AddEventHandler(source, handler)
    End Sub

    Function Said() As String
        Return String.Join(vbLf, Messages)
    End Function

    Sub ClearMessages()
        Dim s As String = Nothing
        While Messages.TryDequeue(s)
        End While
    End Sub

    ''' <summary>Mono shows a dialog again as the same form, to be answered anew once it is hidden.</summary>
    Private Sub Unhandle(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As Form = DirectCast(sender, Form)
        If f.Visible Then Return
        RemoveHandler f.VisibleChanged, AddressOf Unhandle
        Handled.TryRemove(f, Nothing)
    End Sub

    Private Sub Watch()
        Do
            Thread.Sleep(50)
            Dim handler As Action(Of Form) = Nothing
            If Not Handlers.TryPeek(handler) Then Continue Do
            Dim forms As New List(Of Form)
            Try
                For Each f As Form In Application.OpenForms
                    forms.Add(f)
                Next
            Catch ex As InvalidOperationException
                Continue Do
            End Try
            For Each f As Form In forms
                If Handled.ContainsKey(f) OrElse Not f.Visible OrElse Not f.Modal OrElse Not f.IsHandleCreated Then Continue For
                Handled(f) = True
                AddHandler f.VisibleChanged, AddressOf Unhandle
                Handlers.TryDequeue(handler)
                Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If field IsNot Nothing Then Messages.Enqueue(CStr(field.GetValue(f)))
                f.BeginInvoke(handler, f)
                Exit For
            Next
        Loop
    End Sub
End Module
