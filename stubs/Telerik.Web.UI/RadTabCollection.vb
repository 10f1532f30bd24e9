' Stand-in for Telerik's RadTabCollection: the tabs of a RadTabStrip, in order.
Public Class RadTabCollection
    Inherits System.Collections.ObjectModel.Collection(Of RadTab)
End Class
