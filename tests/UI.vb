Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the tests' bodies on one STA thread that owns every form, as the program's UI thread does,
''' with the stand-ins set up as the README's start command sets them, and answers the modal
''' dialogs that the program opens.
''' </summary>
Module UI
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Handlers As New ConcurrentQueue(Of Action(Of Form))
    Private ReadOnly Handled As New HashSet(Of Form)
    ''' <summary>The messages of the message boxes that were answered, in order.</summary>
    Public ReadOnly Messages As New ConcurrentQueue(Of String)
    Public Recorders, Temp As String

    Sub New()
        Temp = Path.Combine(Path.GetTempPath(), "fdvdb-tests-" & Guid.NewGuid().ToString("N"))
        Recorders = Path.Combine(Temp, "recorders")
        Environment.SetEnvironmentVariable("FDVDB_RECORDERS", Recorders)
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
    Sub Run(ByVal body As Action, Optional ByVal seconds As Integer = 60)
        Dim done As New ManualResetEventSlim, err As Exception = Nothing
        Work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         err = ex
                     End Try
                     done.Set()
                 End Sub)
        If Not done.Wait(seconds * 1000) Then Throw New TimeoutException("The UI thread did not finish in " & seconds & " s.")
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>The next modal dialog that opens is handed to handler, on its own thread.</summary>
    Sub OnDialog(ByVal handler As Action(Of Form))
        Handlers.Enqueue(handler)
    End Sub

    ''' <summary>The next modal dialog that opens is answered with the button of that text.</summary>
    Sub Answer(ByVal button As String)
        OnDialog(Sub(f) Press(f, button))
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
                If Handled.Contains(f) OrElse Not f.Visible OrElse Not f.Modal OrElse Not f.IsHandleCreated Then Continue For
                Handled.Add(f)
                Handlers.TryDequeue(handler)
                Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If field IsNot Nothing Then Messages.Enqueue(CStr(field.GetValue(f)))
                f.BeginInvoke(handler, f)
                Exit For
            Next
        Loop
    End Sub
End Module
