' Stand-in for the IVI VISA driver stack (not served here).
' SKELETON: to be implemented.
Namespace Ivi.Visa
    Public Interface IMessageBasedRawIO
        Function Read(count As Long) As Byte()
        Sub Write(buffer As String)
    End Interface

    Public Interface IVisaSession
        Inherits IDisposable
        ReadOnly Property ResourceClass As String
        Property TimeoutMilliseconds As Integer
    End Interface

    Public Interface IMessageBasedSession
        Inherits IVisaSession
        ReadOnly Property RawIO As IMessageBasedRawIO
    End Interface

    Public Class GlobalResourceManager
        Public Shared Function Find(pattern As String) As IEnumerable(Of String)
            Throw New NotImplementedException()
        End Function

        Public Shared Function Open(resourceName As String) As IVisaSession
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
