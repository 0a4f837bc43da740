Option Compare Text

Public Class FrmMain
    Public Buffer() As Object

    Public Sub OptimizePCRAM()
        Dim i As Integer, EstimativaRAMDisp As Integer
        Dim TotalRAM As Long
        Dim RAMLivre As Long
        Dim UsoRAM As Long
        Dim Porcentagem As Integer

        Try
            Porcentagem = 20 'Porcentagem de Memoria RAM que deve ser ocupada
            TotalRAM = My.Computer.Info.TotalPhysicalMemory / 1000000 'Quantidade total de RAM em MB
            RAMLivre = My.Computer.Info.AvailablePhysicalMemory / 1000000 'Quantidade de RAM livre em MB
            UsoRAM = TotalRAM - RAMLivre 'Quantidade de RAM em uso
            ' Target block count: all free RAM plus 20% of used RAM, in MB. E.g. 8000 total and
            ' 2000 free gives 0.2*6000+2000 = 3200.
            EstimativaRAMDisp = (Porcentagem * 0.01 * UsoRAM) + RAMLivre
            'Estimativa de RAM que deve ficar disponivel no final do processo
            ReDim Buffer(EstimativaRAMDisp) 'Redimensiona o array
            For i = 0 To EstimativaRAMDisp - 1 'Enche o array com 1MB de itens
                Buffer(i) = Space(1000000)
            Next
        Catch ex As Exception
        End Try
        ' Reached on success or after any exception, including running out of memory. End then
        ' stops the process, so this never returns.
        Buffer = Nothing
        End
    End Sub

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'Isso não ira mudar o tamanho do formulário, pois o mesmo nao aparecerá para o usuário, apenas vai escondê-lo
            Me.Size = New Size(0, 0)

            ' Option Compare Text makes this match case-insensitive. The whole argument string
            ' must match.
            If Command() = "w322323423423432ewdwddd" Then
                Call OptimizePCRAM()
            End If
        Catch ex As Exception
        End Try

        End
    End Sub
End Class
