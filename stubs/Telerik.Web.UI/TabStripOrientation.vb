' Stand-in for Telerik's TabStripOrientation: the tabs sit in a row above their page views.
Public Enum TabStripOrientation
    HorizontalTop
End Enum
