' The layouts GenPDF picks by format or by issuer RUT whose own files are not part of these
' sources. Each name stands for the same job as a layout that is here, so it is that layout:
' the letter layouts draw as GenPDF_TORMEBEX (the DTE on the issuer's template
' DirPlantilla\Plantilla_<type>.pdf), the 10 cm ticket prints as Doc_Termica, and the thermal
' PDFs of the 10 cm and coded formats draw as GenPDF_Termica_8cm.

''' <summary>
''' The document types GenPDF names, by their SII codes.
''' </summary>
Public Enum e_TipoDTE
    GuiaDespachoElect = 52
    NotaDebElect = 56
    NotaCredElect = 61
End Enum

Public Class GenPDF_Standard : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Standard_IMP : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Standard_Combustible : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_WelvaVia : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_ALI : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Ralrerio : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Fashion : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Cronos : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_RetailServices : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Bravotia : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Gallenia : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Dravoza : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_IFS : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_SELSALIX : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_OBDELIO : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_EvvaRix : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_FITTINGS : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_FenriLor : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_DalnoTo : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Cymeza : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Privetix : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Escocia : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_BelveFen : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_18Septiembre : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Lanlelio : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_OBLETEC : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Obsanix : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_VelbeVex : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_NorleRex : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Lannevex : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_MileLin : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Delgado : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Selecta : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Planetario : Inherits GenPDF_TORMEBEX : End Class
Public Class GenPDF_Clever : Inherits GenPDF_TORMEBEX : End Class

Public Class Doc_Termica_10cm : Inherits Doc_Termica : End Class

Public Class GenPDF_Termica_10cm : Inherits GenPDF_Termica_8cm : End Class
Public Class GenPDF_Termica_8cm_codigo : Inherits GenPDF_Termica_8cm : End Class
