' Stand-in for the MSFlexGrid ActiveX control AxMSFlexGridLib.AxMSFlexGrid (there is no COM
' here): a working grid on a DataGridView in virtual mode, with the members FStorico calls.
' Row 0 is the fixed heading row, as in the flex grid; widths are in twips.
Namespace AxMSFlexGridLib

    Public Class AxMSFlexGrid
        Inherits DataGridView

        Private Celle(0, 0) As String

        Public Sub New()
            VirtualMode = True
            AllowUserToAddRows = False
            Me.ReadOnly = True
            RowHeadersVisible = False
        End Sub

        ''' <summary>The saved ActiveX state; nothing reads it.</summary>
        Public Property OcxState As AxHost.State

        ''' <summary>Empties every cell, the heading row too.</summary>
        Public Sub Clear()
            Celle = New String(UBound(Celle, 1), UBound(Celle, 2)) {}
            Invalidate()
        End Sub

        ''' <summary>False stops repainting while cells are written; True shows them.</summary>
        Public Property Redraw As Boolean
            Get
                Return Visible
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    For c As Integer = 0 To ColumnCount - 1
                        Columns(c).HeaderText = Celle(0, c)
                    Next
                    RowCount = Math.Max(UBound(Celle, 1), 0)
                    Invalidate()
                End If
                Visible = value
            End Set
        End Property

        ''' <summary>Number of rows, the heading row included.</summary>
        Public Shadows Property Rows As Integer
            Get
                Return UBound(Celle, 1) + 1
            End Get
            Set(ByVal value As Integer)
                Ridimensiona(value, Cols)
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return ColumnCount
            End Get
            Set(ByVal value As Integer)
                ColumnCount = value
                Ridimensiona(Rows, value)
            End Set
        End Property

        Public Property TextMatrix(ByVal Riga As Integer, ByVal Colonna As Integer) As String
            Get
                Return Celle(Riga, Colonna)
            End Get
            Set(ByVal value As String)
                Celle(Riga, Colonna) = value
            End Set
        End Property

        ''' <summary>Column width in twips (15 to a pixel); 0 hides the column.</summary>
        Public Property ColWidth(ByVal Colonna As Integer) As Integer
            Get
                Return If(Columns(Colonna).Visible, Columns(Colonna).Width * 15, 0)
            End Get
            Set(ByVal value As Integer)
                Columns(Colonna).Visible = value > 0
                If value > 0 Then Columns(Colonna).Width = Math.Max(value \ 15, 2)
            End Set
        End Property

        Private Sub Ridimensiona(ByVal NRighe As Integer, ByVal NColonne As Integer)
            Dim Nuove(Math.Max(NRighe, 1) - 1, Math.Max(NColonne, 1) - 1) As String
            For r As Integer = 0 To Math.Min(UBound(Celle, 1), UBound(Nuove, 1))
                For c As Integer = 0 To Math.Min(UBound(Celle, 2), UBound(Nuove, 2))
                    Nuove(r, c) = Celle(r, c)
                Next
            Next
            Celle = Nuove
            If Visible Then RowCount = Math.Max(NRighe - 1, 0)
        End Sub

        Protected Overrides Sub OnCellValueNeeded(ByVal e As DataGridViewCellValueEventArgs)
            If e.RowIndex + 1 <= UBound(Celle, 1) AndAlso e.ColumnIndex <= UBound(Celle, 2) Then
                e.Value = Celle(e.RowIndex + 1, e.ColumnIndex)
            End If
            MyBase.OnCellValueNeeded(e)
        End Sub

    End Class

End Namespace
