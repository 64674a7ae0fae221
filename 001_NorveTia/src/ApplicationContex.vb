''' <summary>
''' Subclasses ApplicationContext without adding any members, so it behaves exactly like its base.
''' </summary>
Public Class ApplicationContex
    Inherits ApplicationContext
End Class
