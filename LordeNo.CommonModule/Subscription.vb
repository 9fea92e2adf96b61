''' <summary>
''' A subscription as the subscription server reports it to the welcome form.
''' </summary>
Public Class Subscription
    Public SubscriptionId As Guid
    Public Term As Integer
    Public ExpiresAt As Date
    Public CreatedAt As Date
    ''' <summary>
    ''' "New" (trial), "Active" or "Expired".
    ''' </summary>
    Public Status As String
    Public Message As String
    Public ShowSubscribeLink As Boolean
End Class
