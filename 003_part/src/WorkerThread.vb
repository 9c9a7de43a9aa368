Imports System.Threading

Public NotInheritable Class WorkerThread
  ''' <summary>
  ''' The reference to the application view
  ''' </summary>
  Private Form As IMainView
  ''' <summary>
  ''' The thread the worker runs on
  ''' </summary>
  Private monitorThread As Thread

  ''' <summary>
  ''' Constructor
  ''' </summary>
  ''' <param name="form_">A reference to the application view</param>
  Public Sub New(ByVal form_ As IMainView)
    Form = form_
    ' The thread is created here but runs only after Start.
    monitorThread = New Thread(AddressOf Me.Run)
    ' BelowNormal lets normal-priority threads, such as the UI thread, run first.
    monitorThread.Priority = ThreadPriority.BelowNormal
  End Sub

  Public Sub Run()
    ' Loops until ProcessNextItem returns False; the call does all the work.
    Do While Form.ProcessNextItem()
    Loop
  End Sub

  Public Sub Start()
    ' A Thread starts only once; a second call throws ThreadStateException.
    monitorThread.Start()
  End Sub
End Class
