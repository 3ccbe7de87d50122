Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs Form1 on a window thread of its own, as the program does, and drives it as a user would.
Public Class Window
    Implements IDisposable

    Public Form As Form1
    ' The names of the window and controls whose text or Enabled changed on another thread than the window's.
    Public ReadOnly OffThread As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly windowThread As Thread

    Public Sub New()
        Dim shown As New ManualResetEvent(False)
        windowThread = New Thread(Sub()
                                      Form = New Form1()
                                      For Each watched As Control In Form.Controls.Cast(Of Control)().Concat({Form})
                                          Dim note As EventHandler = Sub() If watched.InvokeRequired Then OffThread.Enqueue(watched.Name)
                                          AddHandler watched.TextChanged, note
                                          AddHandler watched.EnabledChanged, note
                                      Next
                                      AddHandler Form.Shown, Sub() shown.Set()
                                      Application.Run(Form)
                                  End Sub)
        windowThread.SetApartmentState(ApartmentState.STA)
        windowThread.Start()
        Assert.True(shown.WaitOne(30000), "the window did not open")
    End Sub

    Public Function OnWindow(Of T)(ByVal read As Func(Of T)) As T
        Return CType(Form.Invoke(read), T)
    End Function

    Public Sub OnWindow(ByVal work As MethodInvoker)
        Form.Invoke(work)
    End Sub

    Public Function Control(ByVal name As String) As Control
        Return OnWindow(Function() Form.Controls(name))
    End Function

    Public Property Text(ByVal name As String) As String
        Get
            Return OnWindow(Function() Form.Controls(name).Text)
        End Get
        Set(ByVal value As String)
            OnWindow(Sub() Form.Controls(name).Text = value)
        End Set
    End Property

    Public Sub Click(ByVal name As String)
        OnWindow(Sub() CType(Form.Controls(name), Button).PerformClick())
    End Sub

    ' The thread that Start Download started last.
    Public Function DownloadThread() As Thread
        Return CType(GetType(Form1).GetField("downLoadThread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form), Thread)
    End Function

    ' Waits for a MsgBox or dialog of the given kind, e.g. MessageBoxForm, to be open on any thread.
    Public Shared Function WaitForForm(ByVal kind As String, Optional ByVal seconds As Integer = 60) As Form
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do
            Try
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If open.GetType().Name = kind AndAlso open.IsHandleCreated AndAlso open.Visible Then Return open
                Next
            Catch ex As InvalidOperationException
                ' OpenForms changed while it was read; read it again.
            End Try
            Thread.Sleep(50)
        Loop Until Date.Now > deadline
        Throw New TimeoutException("no " & kind & " opened")
    End Function

    ' Waits for the next MsgBox, closes it and returns its text.
    Public Shared Function TakeMessage(Optional ByVal seconds As Integer = 60) As String
        Dim box As Form = WaitForForm("MessageBoxForm", seconds)
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.Invoke(New MethodInvoker(AddressOf box.Close))
        Return text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form.IsHandleCreated Then OnWindow(Sub() Form.Close())
        Assert.True(windowThread.Join(30000), "the window did not close")
        Assert.Empty(OffThread)
    End Sub
End Class
