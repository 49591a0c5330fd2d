''' <summary>
''' Calls Dispose by late binding when RunTimeClass.HasMethod finds one; Nothing is skipped, and any
''' other object raises an exception naming its type.
''' </summary>
Public Class MLDisObj
    Inherits MLClassInherit
    Public Shared Function Disp(ByVal ObjectsToDispose As Object)
        Try
            If Not ObjectsToDispose Is Nothing Then
                If RunTimeClass.HasMethod(ObjectsToDispose, "Dispose") Then
                    ObjectsToDispose.Dispose()
                Else
                    Throw New Exception(ObjectsToDispose.GetType.Name + " has no {.dispose} method. ")
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
