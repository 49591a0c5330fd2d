''' <summary>
''' The first-registration record that DataSyncInsertUpdate.newFirstRegistration_PROC takes.
''' </summary>
Public Class firstRegistrationDataSync
End Class
