' Provides a reset that sets every graph and timer flag in this part of the class, and both timer
' intervals, to zero.
Partial Public Class Cl1

    Public Sub Init()
        GraphFlag       = 0
        SGAGraphFlag    = 0
        TsGraphFlag     = 0
        TsGraphFlag2    = 0
        TbGraphFlag     = 0
        TbCadFlag       = 0
        IndCadFlag      = 0
        Timer1Flag      = 0
        Timer1Interval  = 0
        Timer2Flag      = 0
        Timer2Interval  = 0
    End Sub

End Class
