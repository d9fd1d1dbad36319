Imports System.Data.SqlClient
Module MProve


#Region " PROVE "


    ''' <summary>
    ''' Has an empty body, so calling it has no effect.
    ''' </summary>
    Public Sub Carica_Configurazioni_da_Txt()
    End Sub

#End Region


End Module
