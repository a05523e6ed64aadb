' Defines the exception type that report lookups raise, with constructors for a message, a help
' link, or an inner exception.
Option Explicit On 

Public Class ReportException

    Inherits ApplicationException

    Sub new()
        MyBase.New()
    End Sub

    Sub new(ByVal Message As String)
        MyBase.New(Message)


    End Sub

    Sub new(ByVal Message As String, ByVal strHelpLink As String)
        MyBase.New(Message)
        MyBase.HelpLink = strHelpLink

    End Sub

    Sub new(ByVal Message As String, ByVal Inner As Exception)
        MyBase.New(Message, Inner)
    End Sub
End Class
