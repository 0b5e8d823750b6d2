Namespace CLRUtility

    Public Class Utilitys

        ''' <summary>
        ''' Each call returns a new random GUID; nothing is cached.
        ''' </summary>
        Public Shared Function GenerateGUID() As Guid
            Return Guid.NewGuid()
        End Function

    End Class

End Namespace
