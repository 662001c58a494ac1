''' <summary>
''' Adds nothing to Drawingpanel; its drawing region is empty.
''' </summary>
Public Class IPanel
    Inherits Drawingpanel

#Region "Tekenen"


#End Region 'Tekenen

End Class
