Option Explicit On 

Partial Public Class SignerGroupsForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

#Region "Propiedades"

#Region "Controls"

#End Region

#End Region

End Class
