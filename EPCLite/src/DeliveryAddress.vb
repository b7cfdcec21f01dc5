''' <summary>
''' Adds nothing to LookupObject; all of its behaviour is inherited unchanged.
''' </summary>
Public Class DeliveryAddress
    Inherits LookupObject
End Class
