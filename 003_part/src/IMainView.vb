''' <summary>
''' The application view that a WorkerThread works for
''' </summary>
Public Interface IMainView
  ''' <summary>
  ''' Does the next piece of work; False when there is none left, which ends the worker.
  ''' </summary>
  Function ProcessNextItem() As Boolean
End Interface
