Imports Cycles_Navigator.My

Public Class TestAvvio

    <Fact>
    Public Sub Offline_Apre_La_Finestra_Principale_Con_I_Battleplan()
        Avvia_Offline()
        SuGui(Sub()
                  Assert.True(MyProject.Forms.FMdi.Visible)
                  Assert.False(MyProject.Forms.FLogin.Visible)
                  Assert.Equal("Battl. 1", MyProject.Forms.FMdi.TSBtn1.Text)
                  Assert.Equal(Chiusura(QtMaxStor), CDbl(Stor(1, 1, QtMaxStor, 3)))
              End Sub)
    End Sub

End Class
