''' <summary>
''' Subscription types. The values are the Id keys of the Subscriptions table, stored in
''' User.SubscriptionId and in the saved user file, so they must not be renumbered.
''' </summary>
Public Enum SubscriptionId
    LIGHT = 1
    PRO_TRIAL = 2
    PRO = 3
End Enum
