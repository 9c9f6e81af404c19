''' <summary>
''' Builds a fixed catalogue of ten rock shoes for pile tubes from 76.1 to 219.1 mm, with all
''' dimensions given in millimetres. For each entry, LoadList sets eight local dimensions and passes
''' them to AddRockShoe. AddRockShoe looks up the socket steel strengths by the pipe diameter and
''' the dowel steel strengths by the dowel diameter, then constructs the RockShoe. The steel lookups
''' are field initialisers, which run before the constructor body, so they exist when LoadList runs.
''' </summary>
Public Class RockShoes
    Inherits List(Of RockShoe)

    ''' <summary>
    ''' Indexed by the pipe diameter in millimetres in AddRockShoe, through its default property and
    ''' Fu.
    ''' </summary>
    Private SocketSteel As New SocketS355
    ''' <summary>
    ''' Each DDovel used below (30, 40, 60 and 79.5) also appears in its preloaded diameter list.
    ''' </summary>
    Private DovelSteel As New DovelSteels
    
    Friend Sub New()
        LoadList()
    End Sub
    Private Sub LoadList()
        'Kontroll mot bygghandbok
        With Me
            ' Each block reassigns all eight locals before its AddRockShoe call, so no value
            ' carries over from the previous entry; for a repeated pipe diameter, the thicker wall
            ' comes with a smaller socket diameter.
            Dim DPmm As Double = 76.1
            Dim TPmm As Double = 6.3
            Dim DSocketmm As Double = 63.0
            Dim HSocketmm As Double = 50.0
            Dim TFlangemm As Double = 15.0
            Dim DGroovemm As Double = 32.5
            Dim HHolemm As Double = 27.0
            Dim DDovelmm As Double = 30.0
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 88.9
            TPmm = 6.3
            DSocketmm = 76.0
            HSocketmm = 55.0
            TFlangemm = 20.0
            DGroovemm = 32.5
            HHolemm = 27.0
            DDovelmm = 30.0
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 114.3
            TPmm = 6.3
            DSocketmm = 99.6
            HSocketmm = 70.0
            TFlangemm = 15.0
            DGroovemm = 42.5
            HHolemm = 30.5
            DDovelmm = 40.0
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 114.3
            TPmm = 8.0
            DSocketmm = 97.3
            HSocketmm = 70.0
            TFlangemm = 18.0
            DGroovemm = 42.5
            HHolemm = 30.5
            DDovelmm = 40.0
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 139.7
            TPmm = 8.0
            DSocketmm = 122.2
            HSocketmm = 100.0
            TFlangemm = 20.0
            DGroovemm = 63.0
            HHolemm = 50.5
            DDovelmm = 60.0
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 139.7
            TPmm = 10.0
            DSocketmm = 118.2
            HSocketmm = 100.0
            TFlangemm = 22.0
            DGroovemm = 63.0
            HHolemm = 50.5
            DDovelmm = 60.0
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 168.3
            TPmm = 10.0
            DSocketmm = 146.7
            HSocketmm = 115.0
            TFlangemm = 35.0
            DGroovemm = 63.0
            HHolemm = 50.5
            DDovelmm = 60.0
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 168.3
            TPmm = 12.5
            DSocketmm = 141.7
            HSocketmm = 115.0
            TFlangemm = 35.0
            DGroovemm = 63.0
            HHolemm = 50.5
            DDovelmm = 60.0
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 219.1
            TPmm = 10.0
            DSocketmm = 197.2
            HSocketmm = 152.0
            TFlangemm = 32.0
            DGroovemm = 82.7
            HHolemm = 77.5
            DDovelmm = 79.5
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)

            DPmm = 219.1
            TPmm = 12.5
            DSocketmm = 192.2
            HSocketmm = 152.0
            TFlangemm = 32.0
            DGroovemm = 82.7
            HHolemm = 77.5
            DDovelmm = 79.5
            .AddRockShoe(DPmm, TPmm, DSocketmm, HSocketmm, TFlangemm, DGroovemm, HHolemm, DDovelmm)
        End With
    End Sub

    ''' <summary>
    ''' Reorders its arguments into the RockShoe constructor's order, inserting the looked-up socket
    ''' strengths after TP and the dowel strengths after DDovel.
    ''' </summary>
    Private Sub AddRockShoe(ByVal DP As Double,
                            ByVal TP As Double,
                            ByVal DSocket As Double,
                            ByVal HSocket As Double,
                            ByVal TFlange As Double,
                            ByVal DGroove As Double,
                            ByVal HHole As Double,
                            ByVal DDovel As Double)


        ' SocketSteel(DP) uses the default property of SocketSteel with DP in millimetres;
        ' DovelSteel(DDovel) returns the dowel yield strength.
        Me.Add(New RockShoe(DP, TP,
                            SocketSteel(DP), SocketSteel.Fu(DP),
                            DSocket,
                            HSocket,
                            TFlange,
                            DGroove,
                            HHole, DDovel,
                            DovelSteel(DDovel), DovelSteel.Fu(DDovel)))


    End Sub

End Class
