''' <summary>
''' Declares the class without adding any fields, properties, events or handlers.
''' </summary>
Public Class ucNotifyItemLine

End Class
