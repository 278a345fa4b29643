''' <summary>
''' A subscription type. Id matches User.SubscriptionId and the SubscriptionId values.
''' </summary>
Public Class Subscription

    Public Property Id As Integer

End Class
