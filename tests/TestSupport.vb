Imports System.Threading
Imports com.telvetia.VideoCapture

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Waiting helpers shared by the tests, and the stand-in camera they run against.
''' </summary>
Module TestSupport
    Public Const ACCOUNT As String = "admin"
    Public Const PASSWORD As String = "secret"

    ''' <summary>
    ''' Polls the condition until it holds or the time runs out, pumping the window's messages.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 15000) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do Until condition()
            If DateTime.Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Counts the source's frames until count have arrived, enabling it first unless told not
    ''' to; the source is left running.
    ''' </summary>
    Public Function WaitForFrames(ByVal src As ChannelSource, ByVal count As Integer, Optional ByVal enable As Boolean = True) As Boolean
        Dim frames As Integer = 0
        Dim handler As ChannelSource.NewFrameEventHandler = Sub(s, e) Interlocked.Increment(frames)
        AddHandler src.NewFrame, handler
        If enable Then src.Enable()
        Dim ok As Boolean = WaitFor(Function() frames >= count)
        RemoveHandler src.NewFrame, handler
        Return ok
    End Function

    ''' <summary>
    ''' Runs the body on a thread of its own, as a window's thread, and hands on its failure.
    ''' </summary>
    Public Sub RunOnWindowThread(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(60000), "The window's thread hangs.")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub
End Module
