''' <summary>
''' Shows the stored records for one pair of entries, picked in two combo boxes, in a five-column
''' grid. Load fills the combos from NomeSot and NomeTF and preselects the first entry of each. A
''' change in either combo stores both 1-based positions in NSot and NTF. It then refills the grid
''' through Carica_Msf_Storico, but only once the other combo has text.
''' </summary>
Public Class FStorico
    Dim NSot As Integer
    Dim NTF As Integer

    Private Sub FStorico_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Inizializza()

        For i = 1 To QtSot
            CmbStorSot.Items.Add(NomeSot(i))
        Next i
        For i = 1 To QtTF
            CmbStorTF.Items.Add(NomeTF(i))
        Next i


        CmbStorSot.Text = NomeSot(1)
        CmbStorTF.Text = NomeTF(1)

    End Sub

    Private Sub Inizializza()
        Me.Height = 400
        Me.Width = 379
        Me.BackColor = Col(0)


    End Sub

    Private Sub CmbStorSot_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbStorSot.SelectedIndexChanged

        ' SelectedIndex counts from 0 while the name lists and Stor start at 1, so the first item
        ' maps to index 1 and no selection gives 0.
        NSot = CmbStorSot.SelectedIndex + 1
        NTF = CmbStorTF.SelectedIndex + 1
        If CmbStorTF.Text <> "" Then Carica_Msf_Storico()

    End Sub

    Private Sub CmbStorTF_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbStorTF.SelectedIndexChanged

        NSot = CmbStorSot.SelectedIndex + 1
        NTF = CmbStorTF.SelectedIndex + 1
        If CmbStorSot.Text <> "" Then Carica_Msf_Storico()

    End Sub

    Public Sub Carica_Msf_Storico()
        Dim Decrescente As Boolean = True
        Dim ShowID As Boolean = True
        Dim ShowVol As Boolean = True

        Try
            MsfStor.Clear()
            ' Drawing stays off while the cells are written and is turned back on both at the end
            ' and in the Catch, so the grid is not left frozen.
            MsfStor.Redraw = False
            ' Row 0 holds the headings, so QtMaxStor records need QtMaxStor + 1 rows.
            MsfStor.Rows = QtMaxStor + 1
            MsfStor.Cols = 5
            MsfStor.TextMatrix(0, 0) = "ID"
            MsfStor.TextMatrix(0, 1) = "Data"
            MsfStor.TextMatrix(0, 2) = "Orario"
            MsfStor.TextMatrix(0, 3) = "Chiusura"
            MsfStor.TextMatrix(0, 4) = "Volume"

            ' A width of 0 hides the column while its cells are still filled.
            If Not ShowID Then MsfStor.ColWidth(0) = 0 Else MsfStor.ColWidth(0) = 1000
            If Not ShowVol Then MsfStor.ColWidth(4) = 0 Else MsfStor.ColWidth(4) = 1000

            If Decrescente Then
                Dim row As Integer = 1

                ' The highest ID goes to row 1: with QtMaxStor = 3, IDs 3, 2, 1 fill rows 1, 2, 3.
                For ID As Integer = QtMaxStor To 1 Step -1
                    MsfStor.TextMatrix(row, 0) = ID
                    ' Fields 1 to 4 of a slot hold date, time, close and volume, and a value CDate
                    ' cannot convert jumps to the Catch.
                    MsfStor.TextMatrix(row, 1) = Format(CDate(Stor(NSot, NTF, ID, 1)), FormatData)
                    MsfStor.TextMatrix(row, 2) = Format(CDate(Stor(NSot, NTF, ID, 2)), FormatOra)
                    MsfStor.TextMatrix(row, 3) = Stor(NSot, NTF, ID, 3)        ' CHIUSURA
                    MsfStor.TextMatrix(row, 4) = Stor(NSot, NTF, ID, 4)        'VOLUME

                    row += 1
                Next ID
            Else
                For ID As Integer = 1 To QtMaxStor
                    MsfStor.TextMatrix(ID, 0) = ID
                    MsfStor.TextMatrix(ID, 1) = Format(CDate(Stor(1, 1, ID, 1)), FormatData)
                    MsfStor.TextMatrix(ID, 2) = Format(CDate(Stor(1, 1, ID, 2)), FormatOra)
                    MsfStor.TextMatrix(ID, 3) = Stor(1, 1, ID, 3)        ' CHIUSURA
                    MsfStor.TextMatrix(ID, 4) = Stor(1, 1, ID, 4)        'VOLUME
                Next ID
            End If

            MsfStor.Redraw = True
        Catch ex As Exception
            ' An empty or unreadable slot ends the filling: the grid shows the rows written so far.
            MsfStor.Redraw = True
        End Try
    End Sub


End Class
