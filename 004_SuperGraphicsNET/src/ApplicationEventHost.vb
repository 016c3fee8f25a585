''' <summary>
''' Declares a public UnhandledException event on an otherwise empty, non-inheritable class.
''' </summary>
Friend NotInheritable Class ApplicationEventHost
    Public Event UnhandledException As UnhandledExceptionEventHandler

    Public Sub New()
    End Sub
End Class
