''' <summary>
''' Login form that prepares settings, colours and the saved user id on load, then lets the user
''' start the program online or offline through Avvio. The online path stores the user and hides
''' FMdi. It calls Connessione_ClientSock and pumps UI events until OnLineAutorizzato turns nonzero.
''' A value of 1 fills the licence labels from DatiLicenza. Closing shuts MDI children, socket and
''' database, then ends the process.
''' </summary>
Public Class FLogin

#Region "Carico Dati"
    Private Sub FLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LblBuild.Visible = False

        LblStatoConnSock.Text = ""

        Impostazioni_Internazionali()

        Dati_Programma()

        Carica_Dati_Vari()

        Carica_Colori()

        ' Col is read here, so Carica_Colori must run first: index 0 gives the back colour and
        ' index 1 the fore colour.
        Me.BackColor = Col(0)
        Me.ForeColor = Col(1)
        Me.LblRelease.Text = ReleasePrg

        LblAvanzAvvio.Text = ""

        LblIntestLicenza.Text = ""
        LblCodUtente.Text = ""
        LblTpoLic.Text = ""
        LblStatoConnSock.Text = "Non Connesso"
        LblStatoConnSock.AutoSize = False

        Carica_User_Id()

       
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
       
        ' LblBuild appears only when PortaServerSock, compared as text, differs from "2100".
        If PortaServerSock <> "2100" Then  'Versione di  Installazione
            LblBuild.Visible = True
        End If

    End Sub

#End Region

#Region "Chiude FMdi"
    Private Sub FLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            Dim f As Form

            ' MDI children close before the socket and database; End runs even when a step throws.
            For Each f In Me.MdiChildren
                f.Close()
            Next

            Chiude_Sock()

            Chiude_Sql() 'Chiude il database --*-*-*-*

            End
        Catch ex As Exception
            End

        End Try


    End Sub

#End Region

#Region "btnOnLine Click"
    Private Sub BtnOnLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOnLine.Click

        UserSock = TxtUser.Text

        Salva_User_Id()

        BtnOnLine.Visible = False
        BtnOffLine.Visible = False

        FMdi.Hide()

        Connessione_ClientSock()

        ' Waits by pumping messages until OnLineAutorizzato is set during DoEvents; only 1
        ' continues, and any other nonzero value leaves both buttons hidden.
        Do
            If OnLineAutorizzato <> 0 Then Exit Do
            Application.DoEvents()
        Loop

        If OnLineAutorizzato = 1 Then

            LblStatoConnSock.Text = "Connesso"
            LblIntestLicenza.Text = DatiLicenza(2) + " " + DatiLicenza(3)
            LblCodUtente.Text = DatiLicenza(0)
            LblTpoLic.Text = DatiLicenza(1)

            Me.LblGGManc.Text = DatiLicenza(4)
            Me.LblGGManc.ForeColor = Col(3)

            ' With 15 or fewer days left, for example 10, the label switches from Col(3) to Col(2)
            ' and a warning box appears.
            If DatiLicenza(4) <= 15 Then
                Me.LblGGManc.ForeColor = Col(2)

                MessageBox.Show("Mancano " + DatiLicenza(4) + " giorni alla scadenza della licenza." + vbCrLf + vbCrLf + _
                                "Contatta l'assistenza per rinnovarla. www.product-site.example")

            End If

            OnLine = True

            Avvio(StrSock)

        End If

    End Sub

    Private Sub BtnOffLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOffLine.Click

        LblStatoConnSock.Text = "OffLine"

        Salva_User_Id()

        OnLine = False


        BtnOnLine.Visible = False
        BtnOffLine.Visible = False

        Avvio(StrSock)

    End Sub

#End Region


#Region "CheckBox"
    ''' <summary>
    ''' Saves the checkbox choice, then reloads the stored user id to match it.
    ''' </summary>
    Private Sub ChkRicordaUserId_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRicordaUserId.CheckedChanged
        Salva_User_Id()

        Carica_User_Id()

    End Sub
#End Region


    Private Sub LblLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LblLink.LinkClicked

        Process.Start("www.product-site.example")

    End Sub

End Class
