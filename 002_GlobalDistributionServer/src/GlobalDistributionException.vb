''' <summary>
''' Exception that carries a caller-supplied stack trace string in place of the runtime one, plus an
''' Origin text set after construction; ToString joins the two on separate lines.
''' </summary>
Public Class GlobalDistributionException
    Inherits ApplicationException

    Public Sub New(ByVal stacktrace As String)
        _Origin = String.Empty
        _StackTrace = stacktrace
    End Sub

    Private _StackTrace As String
    Public Property Origin As String
    Public Overrides ReadOnly Property StackTrace() As String
        Get
            Return _StackTrace
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("An error has originated from the class: {0}{1}The StackTrace is as follows:{1}{2}", Origin, Environment.NewLine, StackTrace)
    End Function
End Class
