' Declares one event-capable button field on the partial FRM__HELP form.
Imports System.Math
Imports DevExpress.XtraEditors

Partial Public Class FRM__HELP
    Inherits FRM__CHIL

    ''' <summary>
    ''' WithEvents lets methods with Handles cmdComprimi clauses receive its events.
    ''' </summary>
    Public WithEvents cmdComprimi As SytaVan.NTSButton

End Class
