''' <summary>
''' The pick-list form that SBrowse fills: browseForm, under the name SBrowse uses.
''' </summary>
Public Class frmBrowse
    Inherits browseForm
End Class
