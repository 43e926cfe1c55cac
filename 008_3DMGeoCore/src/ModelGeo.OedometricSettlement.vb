' Computes foundation settlement, and the coefficients it needs, for a rectangular footing on a
' layered soil profile. CedimentoEdometrico and CedimentoPadfieldSharrock split the footing at the
' control point into corner rectangles. For each layer they divide Iedometrico's influence by the
' layer's Eed, then scale the sum by q/(2π). Both write per-layer rows into the ReportSLE passed
' by reference. Interpola is the shared linear interpolation, clamped at both ends, used by the I2
' table lookup and by the Skempton-Bjerrum beta. Both settlement methods read and clear the shared
' MsgEdometrico1 flag, so while it stays False, later zero-modulus cases return 0 silently.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports System.IO.File
Imports _3DMCore.clsAzione
Imports _3DMCore.Global_3DM
Imports lang3dm
Imports _3DMCore.clsPunto
Imports ThemeManagementUI.ShowMessage

Partial Public Class ModelGeo
    Inherits _3DMCore.ThirdPartyModel

#Region " Proprietà "

#End Region


#Region "Funzioni Edometriche"
    ''' <summary>
    ''' Builds one curve per value of n = L/B listed in Xn (1, 2, 5, 10, 20, 50, 100, 200) and reads
    ''' each curve at m = H/B. It then interpolates those eight readings at n. Both steps go through
    ''' Interpola, so m or n outside a table's range takes that table's first or last value instead
    ''' of extrapolating. Every curve starts at 0.0664 for m ≤ 0.1, and n below 1 or above 200 gives
    ''' temp_n1 or temp_n8.
    ''' </summary>
    Public Function I2function(ByVal B As Single, ByVal L As Single, ByVal H As Single) As Single
        'Funzione per interpolazione su tabella (Newmark) che fornisce il valore del coefficiente I2 per area caricata di area rettangolare

        'B = larghezza su cui agisce il carico, L = lunghezza su cui agisce il carico
        'm = H/B
        'n = L/B

        Dim m As Single = H / B
        ' Example: B = 2, L = 7, H = 4 gives m = 2 and n = 3.5. Since n lies between Xn 2 and 5,
        ' only temp_n2 (about 0.7075) and temp_n3 (about 0.8599) matter, each weighted 0.5 because
        ' (3.5 - 2)/(5 - 2) = 0.5. The result is about 0.784.
        Dim n As Single = L / B
        'ascissa x (m)
        Dim Xmn_(0 To 22) As Single

        ' Abscissas of the curve used for n = 1. Each Xmn_k array must rise, as Interpola's scans
        ' assume, and must match its In_k array in length, otherwise Interpola shows a message and
        ' that curve reads 0.
        Xmn_(0) = 0.1
        Xmn_(1) = 0.1451
        Xmn_(2) = 0.2088
        Xmn_(3) = 0.235
        Xmn_(4) = 0.235
        Xmn_(5) = 0.6396
        Xmn_(6) = 1.127
        Xmn_(7) = 1.4569
        Xmn_(8) = 1.9675
        Xmn_(9) = 2.6801
        Xmn_(10) = 3.3227
        Xmn_(11) = 4.3753
        Xmn_(12) = 5.5656
        Xmn_(13) = 6.8625
        Xmn_(14) = 9.2654
        Xmn_(15) = 13.2264
        Xmn_(16) = 19.2013
        Xmn_(17) = 28.0214
        Xmn_(18) = 47.2037
        Xmn_(19) = 83.7685
        Xmn_(20) = 164.5648
        Xmn_(21) = 368.4577
        Xmn_(22) = 1000

        'ordinate y(n)
        Dim In_(0 To 22) As Single

        ' Ordinates paired index by index with Xmn_. The last value is repeated, so this curve is
        ' flat from its second-to-last abscissa up to the cap at m = 1000.
        In_(0) = 0.0664
        In_(1) = 0.0873
        In_(2) = 0.1339
        In_(3) = 0.1576
        In_(4) = 0.1576
        In_(5) = 0.3619
        In_(6) = 0.4774
        In_(7) = 0.527
        In_(8) = 0.5727
        In_(9) = 0.6092
        In_(10) = 0.6301
        In_(11) = 0.6493
        In_(12) = 0.6629
        In_(13) = 0.6725
        In_(14) = 0.6861
        In_(15) = 0.6972
        In_(16) = 0.7034
        In_(17) = 0.7123
        In_(18) = 0.72
        In_(19) = 0.7257
        In_(20) = 0.7258
        In_(21) = 0.7315
        In_(22) = 0.7315

        ' An m equal to one of the abscissas returns that table entry exactly, because Interpola's
        ' two scans meet on the same index.
        Dim temp_n1 As Single = Interpola(Xmn_, In_, m)

        ' Curve for n = 2. It has 22 points, one fewer than the first, which Interpola accepts
        ' because it only compares the two arrays of a pair with each other.
        Dim Xmn_1(0 To 21) As Single
        Dim In_1(0 To 21) As Single

        Dim temp_n2 As Single
        Xmn_1(0) = 0.1
        Xmn_1(1) = 0.1451
        Xmn_1(2) = 0.2088
        Xmn_1(3) = 0.309
        Xmn_1(4) = 0.4563
        Xmn_1(5) = 0.6219
        Xmn_1(6) = 0.8426
        Xmn_1(7) = 0.9732
        Xmn_1(8) = 1.4007
        Xmn_1(9) = 1.9444
        Xmn_1(10) = 2.6468
        Xmn_1(11) = 3.9497
        Xmn_1(12) = 5.3072
        Xmn_1(13) = 8.1666
        Xmn_1(14) = 11.084
        Xmn_1(15) = 20.0082
        Xmn_1(16) = 31.8927
        Xmn_1(17) = 43.099
        Xmn_1(18) = 61.2868
        Xmn_1(19) = 77.8885
        Xmn_1(20) = 143.0192
        Xmn_1(21) = 1000

        In_1(0) = 0.0664
        In_1(1) = 0.0873
        In_1(2) = 0.1339
        In_1(3) = 0.2125
        In_1(4) = 0.3096
        In_1(5) = 0.4052
        In_1(6) = 0.5057
        In_1(7) = 0.5437
        In_1(8) = 0.6312
        In_1(9) = 0.7028
        In_1(10) = 0.7616
        In_1(11) = 0.8268
        In_1(12) = 0.8699
        In_1(13) = 0.9175
        In_1(14) = 0.9467
        In_1(15) = 0.9894
        In_1(16) = 1.0121
        In_1(17) = 1.0203
        In_1(18) = 1.0305
        In_1(19) = 1.0351
        In_1(20) = 1.0406
        In_1(21) = 1.0406

        temp_n2 = Interpola(Xmn_1, In_1, m)

        ' Curve for n = 5, read at the same m as the others.
        Dim Xmn_2(0 To 21) As Single
        Dim In_2(0 To 21) As Single

        Dim temp_n3 As Single
        Xmn_2(0) = 0.1
        Xmn_2(1) = 0.1451
        Xmn_2(2) = 0.2088
        Xmn_2(3) = 0.309
        Xmn_2(4) = 0.4563
        Xmn_2(5) = 0.6219
        Xmn_2(6) = 0.8426
        Xmn_2(7) = 1.1004
        Xmn_2(8) = 2.0183
        Xmn_2(9) = 2.846
        Xmn_2(10) = 4.6917
        Xmn_2(11) = 7.571
        Xmn_2(12) = 10.3883
        Xmn_2(13) = 15.0024
        Xmn_2(14) = 21.9138
        Xmn_2(15) = 35.0018
        Xmn_2(16) = 49.6369
        Xmn_2(17) = 84.4572
        Xmn_2(18) = 116.7321
        Xmn_2(19) = 136.6284
        Xmn_2(20) = 193.5801
        Xmn_2(21) = 1000

        In_2(0) = 0.0664
        In_2(1) = 0.0873
        In_2(2) = 0.1339
        In_2(3) = 0.2125
        In_2(4) = 0.3096
        In_2(5) = 0.4052
        In_2(6) = 0.5057
        In_2(7) = 0.6053
        In_2(8) = 0.8651
        In_2(9) = 0.981
        In_2(10) = 1.1261
        In_2(11) = 1.2312
        In_2(12) = 1.2866
        In_2(13) = 1.3399
        In_2(14) = 1.3837
        In_2(15) = 1.4234
        In_2(16) = 1.4431
        In_2(17) = 1.4635
        In_2(18) = 1.4725
        In_2(19) = 1.475
        In_2(20) = 1.4804
        In_2(21) = 1.4804

        temp_n3 = Interpola(Xmn_2, In_2, m)

        ' Curve for n = 10.
        Dim Xmn_3(0 To 22) As Single
        Dim In_3(0 To 22) As Single

        Dim temp_n4 As Single
        Xmn_3(0) = 0.1
        Xmn_3(1) = 0.1451
        Xmn_3(2) = 0.2088
        Xmn_3(3) = 0.309
        Xmn_3(4) = 0.4563
        Xmn_3(5) = 0.6219
        Xmn_3(6) = 0.8426
        Xmn_3(7) = 1.1004
        Xmn_3(8) = 2.0183
        Xmn_3(9) = 3.2018
        Xmn_3(10) = 4.2017
        Xmn_3(11) = 5.577
        Xmn_3(12) = 8.0486
        Xmn_3(13) = 13.1903
        Xmn_3(14) = 21.7548
        Xmn_3(15) = 38.1787
        Xmn_3(16) = 61.3984
        Xmn_3(17) = 106.0976
        Xmn_3(18) = 171.9883
        Xmn_3(19) = 261.0046
        Xmn_3(20) = 374.7113
        Xmn_3(21) = 511.4674
        Xmn_3(22) = 1000

        In_3(0) = 0.0664
        In_3(1) = 0.0873
        In_3(2) = 0.1339
        In_3(3) = 0.2125
        In_3(4) = 0.3096
        In_3(5) = 0.4052
        In_3(6) = 0.5057
        In_3(7) = 0.6053
        In_3(8) = 0.8651
        In_3(9) = 1.0696
        In_3(10) = 1.1682
        In_3(11) = 1.2599
        In_3(12) = 1.364
        In_3(13) = 1.4732
        In_3(14) = 1.5622
        In_3(15) = 1.6353
        In_3(16) = 1.6854
        In_3(17) = 1.724
        In_3(18) = 1.7477
        In_3(19) = 1.7618
        In_3(20) = 1.7678
        In_3(21) = 1.7713
        In_3(22) = 1.7713

        temp_n4 = Interpola(Xmn_3, In_3, m)


        ' Curve for n = 20. Its abscissas carry more digits than the earlier tables but are read
        ' the same way.
        Dim Xmn_4(0 To 22) As Single
        Dim In_4(0 To 22) As Single

        Dim temp_n5 As Single
        Xmn_4(0) = 0.10000006
        Xmn_4(1) = 0.14514098
        Xmn_4(2) = 0.20879862
        Xmn_4(3) = 0.30903798
        Xmn_4(4) = 0.45625702
        Xmn_4(5) = 0.621925
        Xmn_4(6) = 0.84255767
        Xmn_4(7) = 1.100421
        Xmn_4(8) = 2.0183
        Xmn_4(9) = 3.2018106
        Xmn_4(10) = 5.1432548
        Xmn_4(11) = 9.290672
        Xmn_4(12) = 12.946626
        Xmn_4(13) = 17.744167
        Xmn_4(14) = 26.977083
        Xmn_4(15) = 41.3514
        Xmn_4(16) = 61.245014
        Xmn_4(17) = 89.39841
        Xmn_4(18) = 150.28885
        Xmn_4(19) = 225.90585
        Xmn_4(20) = 336.57056
        Xmn_4(21) = 477.95132
        Xmn_4(22) = 1000

        In_4(0) = 0.0664
        In_4(1) = 0.0873
        In_4(2) = 0.1339
        In_4(3) = 0.2125
        In_4(4) = 0.3096
        In_4(5) = 0.4052
        In_4(6) = 0.5057
        In_4(7) = 0.6053
        In_4(8) = 0.8651
        In_4(9) = 1.0696
        In_4(10) = 1.2813
        In_4(11) = 1.5463
        In_4(12) = 1.6553
        In_4(13) = 1.746
        In_4(14) = 1.839
        In_4(15) = 1.9132
        In_4(16) = 1.9659
        In_4(17) = 2.0036
        In_4(18) = 2.0424
        In_4(19) = 2.0591
        In_4(20) = 2.0683
        In_4(21) = 2.0742
        In_4(22) = 2.0742

        temp_n5 = Interpola(Xmn_4, In_4, m)

        ' Curve for n = 50, the longest table with 28 points.
        Dim Xmn_5(0 To 27) As Single
        Dim In_5(0 To 27) As Single
        Dim temp_n6 As Single

        Xmn_5(0) = 0.10000006
        Xmn_5(1) = 0.14514098
        Xmn_5(2) = 0.20879862
        Xmn_5(3) = 0.30903798
        Xmn_5(4) = 0.45625702
        Xmn_5(5) = 0.621925
        Xmn_5(6) = 0.84255767
        Xmn_5(7) = 1.100421
        Xmn_5(8) = 2.0183
        Xmn_5(9) = 3.2018106
        Xmn_5(10) = 5.1432548
        Xmn_5(11) = 9.290672
        Xmn_5(12) = 32.76768
        Xmn_5(13) = 38.265614
        Xmn_5(14) = 49.400402
        Xmn_5(15) = 63.28401
        Xmn_5(16) = 81.568855
        Xmn_5(17) = 98.47097
        Xmn_5(18) = 118.76732
        Xmn_5(19) = 146.7424
        Xmn_5(20) = 177.43155
        Xmn_5(21) = 219.27457
        Xmn_5(22) = 274.646
        Xmn_5(23) = 328.77783
        Xmn_5(24) = 426.47986
        Xmn_5(25) = 559.92456
        Xmn_5(26) = 669.3698
        Xmn_5(27) = 1000

        In_5(0) = 0.0664
        In_5(1) = 0.0873
        In_5(2) = 0.1339
        In_5(3) = 0.2125
        In_5(4) = 0.3096
        In_5(5) = 0.4052
        In_5(6) = 0.5057
        In_5(7) = 0.6053
        In_5(8) = 0.8651
        In_5(9) = 1.0696
        In_5(10) = 1.2813
        In_5(11) = 1.5463
        In_5(12) = 2.1076
        In_5(13) = 2.1618
        In_5(14) = 2.2334
        In_5(15) = 2.2865
        In_5(16) = 2.3334
        In_5(17) = 2.3604
        In_5(18) = 2.3827
        In_5(19) = 2.4056
        In_5(20) = 2.4244
        In_5(21) = 2.4393
        In_5(22) = 2.4535
        In_5(23) = 2.4632
        In_5(24) = 2.4713
        In_5(25) = 2.4791
        In_5(26) = 2.4806
        In_5(27) = 2.4806

        temp_n6 = Interpola(Xmn_5, In_5, m)

        ' Curve for n = 100.
        Dim Xmn_6(0 To 22) As Single
        Dim In_6(0 To 22) As Single

        Dim temp_n7 As Single
        Xmn_6(0) = 0.10000006
        Xmn_6(1) = 0.14514098
        Xmn_6(2) = 0.20879862
        Xmn_6(3) = 0.30903798
        Xmn_6(4) = 0.45625702
        Xmn_6(5) = 0.621925
        Xmn_6(6) = 0.84255767
        Xmn_6(7) = 1.100421
        Xmn_6(8) = 2.0183
        Xmn_6(9) = 3.2018106
        Xmn_6(10) = 5.1432548
        Xmn_6(11) = 9.290672
        Xmn_6(12) = 32.76768
        Xmn_6(13) = 92.964836
        Xmn_6(14) = 106.31502
        Xmn_6(15) = 122.97283
        Xmn_6(16) = 155.68132
        Xmn_6(17) = 199.84302
        Xmn_6(18) = 258.05338
        Xmn_6(19) = 343.68707
        Xmn_6(20) = 503.73276
        Xmn_6(21) = 602.1945
        Xmn_6(22) = 1000

        In_6(0) = 0.0664
        In_6(1) = 0.0873
        In_6(2) = 0.1339
        In_6(3) = 0.2125
        In_6(4) = 0.3096
        In_6(5) = 0.4052
        In_6(6) = 0.5057
        In_6(7) = 0.6053
        In_6(8) = 0.8651
        In_6(9) = 1.0696
        In_6(10) = 1.2813
        In_6(11) = 1.5463
        In_6(12) = 2.1076
        In_6(13) = 2.577
        In_6(14) = 2.6185
        In_6(15) = 2.6496
        In_6(16) = 2.6908
        In_6(17) = 2.7192
        In_6(18) = 2.7378
        In_6(19) = 2.7545
        In_6(20) = 2.7673
        In_6(21) = 2.7725
        In_6(22) = 2.7725

        temp_n7 = Interpola(Xmn_6, In_6, m)


        ' Curve for n = 200, with 16 points. Unlike the other tables, its last ordinate is not
        ' repeated, so it keeps rising up to m = 1000, and beyond that 3.6373 is returned.
        Dim Xmn_7(0 To 15) As Single
        Dim In_7(0 To 15) As Single
        Dim temp_n8 As Single

        Xmn_7(0) = 0.10000006
        Xmn_7(1) = 0.14514098
        Xmn_7(2) = 0.20879862
        Xmn_7(3) = 0.30903798
        Xmn_7(4) = 0.45625702
        Xmn_7(5) = 0.621925
        Xmn_7(6) = 0.84255767
        Xmn_7(7) = 1.100421
        Xmn_7(8) = 2.0183
        Xmn_7(9) = 3.2018106
        Xmn_7(10) = 5.1432548
        Xmn_7(11) = 9.290672
        Xmn_7(12) = 32.76768
        Xmn_7(13) = 92.964836
        Xmn_7(14) = 239.83067
        Xmn_7(15) = 1000

        In_7(0) = 0.0664
        In_7(1) = 0.0873
        In_7(2) = 0.1339
        In_7(3) = 0.2125
        In_7(4) = 0.3096
        In_7(5) = 0.4052
        In_7(6) = 0.5057
        In_7(7) = 0.6053
        In_7(8) = 0.8651
        In_7(9) = 1.0696
        In_7(10) = 1.2813
        In_7(11) = 1.5463
        In_7(12) = 2.1076
        In_7(13) = 2.577
        In_7(14) = 3
        In_7(15) = 3.6373

        temp_n8 = Interpola(Xmn_7, In_7, m)

        ' Xn gives the n value of each curve in the order temp_n1..temp_n8 are stored in [In].
        ' Reordering or adding a curve above needs the same change here.
        Dim Xn(0 To 7) As Single
        Dim [In](0 To 7) As Single

        Xn(0) = 1
        Xn(1) = 2
        Xn(2) = 5
        Xn(3) = 10
        Xn(4) = 20
        Xn(5) = 50
        Xn(6) = 100
        Xn(7) = 200
        [In](0) = temp_n1
        [In](1) = temp_n2
        [In](2) = temp_n3
        [In](3) = temp_n4
        [In](4) = temp_n5
        [In](5) = temp_n6
        [In](6) = temp_n7
        [In](7) = temp_n8
        ' Linear only between neighbouring curves. For example, n = 15 uses temp_n4 (n = 10) and
        ' temp_n5 (n = 20) with weight 0.5 each.
        I2function = Interpola(Xn, [In], n)

    End Function

    ''' <summary>
    ''' Linear interpolation clamped at both ends: X at or below the first abscissa returns the
    ''' first ordinate, and X at or above the last returns the last. Inside the range, two scans
    ''' run. m climbs from the start to the last index with x(m) ≤ X, and n falls from the end to
    ''' the first index with x(n) ≥ X. For strictly rising data the two are either equal (X on a
    ''' node) or adjacent.
    ''' </summary>
    Public Function Interpola(ByVal Valori_x() As Single, ByVal Valori_y() As Single, ByVal X As Single) As Single
        'Funzione che opera un'interpolazione lineare dati in input l'ascissa x ed i vettori di valori
        'Alla consegna: successioni crescenti, dimensioni uguali
        'Assicuro:      successioni monotone e dimensioni uguali
        If Valori_x.Count <> Valori_y.Count Then
            ' Mismatched lengths are reported to the user and give 0 without any interpolation.
            ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg083"), MsgBoxStyle.OkOnly, "3DMacro")
            Return 0
        End If

        ' At least one point is required, since an empty array fails on Valori_x(0). With a single
        ' point, any non-NaN X leaves through one of the two clamps below, so Valori_x(1) is only
        ' read when Npt ≥ 2.
        Dim Npt As Integer = Valori_x.Count
        'Ricerco il tratto del vettore compreso tra m e n cui appartiene il punto voluto X
        'Gestisco separatamente i punti voluti all'esterno del campo del vettore
        If X <= Valori_x(0) Then Return Valori_y(0)
        If X >= Valori_x(Npt - 1) Then Return Valori_y(Npt - 1)
        Dim m As Integer = 0
        Dim Vx_m As Single = Valori_x(0)
        Dim Vx_m1 As Single = Valori_x(1) - Valori_x(0)
        ' The test X - x(m) >= x(m+1) - x(m) is X >= x(m+1) rewritten, and m < Npt - 1 stops the
        ' scan at the last index. Example with x = {0.5, 1, 10, 100} and X = 2: m moves to 1 (1.5
        ' ≥ 0.5) and stops there (1 < 9).
        While X - Vx_m >= Vx_m1 And m < Npt - 1
            m = m + 1
            Vx_m = Valori_x(m)
            If m < Npt - 1 Then Vx_m1 = Valori_x(m + 1) - Valori_x(m)
        End While
        Dim n As Integer = Npt - 1
        Dim Vx_n As Single = Valori_x(n)
        Vx_m1 = Valori_x(n) - Valori_x(n - 1)
        ' Mirror scan whose test is X <= x(n-1). In the same example n drops from 3 to 2 (98 ≥ 90)
        ' and stops (8 < 9). The pair of indices 1 and 10's index 2 is used, giving y(1) + (y(2) -
        ' y(1)) · (2 - 1)/9.
        While Vx_n - X >= Vx_m1 And n > 0
            n = n - 1
            Vx_n = Valori_x(n)
            If n > 0 Then Vx_m1 = Valori_x(n) - Valori_x(n - 1)
        End While
        ' Reached when X lies strictly between two nodes, with n = m + 1.
        If n > m Then
            Dim num As Single = Valori_y(n) - Valori_y(m)
            Dim dem As Single = Valori_x(n) - Valori_x(m)
            Dim mm As Single = num / dem
            Interpola = Valori_y(m) + mm * (X - Valori_x(m))
        ElseIf n = m Then
            Interpola = Valori_y(m)
        Else
            ' n ends below m when X equals an abscissa that appears twice in a row. m climbs past
            ' both copies while n stops at the first, so the scans cross; the message is shown and
            ' the ordinate of the later copy is returned.
            ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg084"), MsgBoxStyle.OkOnly, "3DMacro")
            Return Valori_y(m)
        End If
    End Function

    ''' <summary>
    ''' Settlement at point (Xm, Ym), measured from the footing centre, of a B × L footing based at
    ''' depth D under load N. Each layer below D contributes Iedometrico's influence divided by its
    ''' Eed, and the total is multiplied by q/(2π), where q is the pressure under the footing. The
    ''' footing is cut at the point into four rectangles that each have a corner there, and their
    ''' corner solutions are added by superposition.
    ''' </summary>
    Public Function CedimentoEdometrico(ByVal B As Single, ByVal L As Single, ByVal D As Single, ByVal N As Single, ByVal Mb As Single, ByVal Stratigrafia As Stratigrafia, ByVal Xm As Single, ByVal Ym As Single, ByRef rE As ReportSLE) As Single
        '----------------------------------------------------------------------------------------
        'Funzione che restituisce il valore dell'abbassamento edometrico delle fondazioni
        '----------------------------------------------------------------------------------------
        'i pedici xy in r sono interpretati su 1,2,3,4 come i quadranti r1..4
        '----------------------------------------------------------------------------------------

        'coordinate di riferimento
        Dim x1 As Single = -B / 2
        Dim y1 As Single = -L / 2
        Dim x2 As Single = -B / 2
        Dim y2 As Single = L / 2
        Dim x3 As Single = B / 2
        Dim y3 As Single = L / 2
        Dim x4 As Single = B / 2
        Dim y4 As Single = -L / 2

        ' Exact comparison: only a point given as exactly 0, 0 takes the equal-quadrants shortcut,
        ' and every other point goes through the four separate corners.
        Dim centro As Boolean = (Xm = 0 And Ym = 0)
        '------------------------------------------
        'posizione del punto di controllo
        'Xm e Ym

        'coordinate interne riferite ai rettangoli di recinzione
        Dim dx1 As Single = Xm - x1
        Dim dy1 As Single = Ym - y1
        Dim dx2 As Single = Xm - x2
        Dim dy2 As Single = y2 - Ym
        Dim dx3 As Single = x3 - Xm
        Dim dy3 As Single = y3 - Ym
        Dim dx4 As Single = x4 - Xm
        Dim dy4 As Single = Ym - y4
        '----------------------------------------------------------------------------------------

        'calcolo cedimento Edometrico

        Dim Hs As Single

        Dim Is_, Hi As Single
        Dim Is2_ As Single

        ' Sez is B·L³/12. Mby is set to 0 just below, so the moment term vanishes and q reduces to
        ' the uniform N/(B·L).
        Dim Sez As Single = CSng(B * L ^ 3 / 12)

        Dim Mby As Single
        Mby = 0

        'se la tensione agente minima è minore di 0 ⇒ errore di calcolo
        Dim Tens_Verticale_In_Fondazione_Min As Single
        ' Example: N = 400, B = 2, L = 4 gives q = 50, in whatever force and length units the
        ' caller uses.
        Tens_Verticale_In_Fondazione_Min = N / (B * L) - Mby / Sez * Ym

        ' q reaches the report before the check. A non-positive q therefore still appears in rE.q,
        ' while 0 is returned and no layer rows are added.
        rE.q = Tens_Verticale_In_Fondazione_Min

        If Tens_Verticale_In_Fondazione_Min <= 0 Then
            Return 0
        End If

        Dim DeltaTens As Single
        Dim Ced_ As Single = 0

        Dim rH As Single
        Dim rEE As Single
        Dim nStrato As Integer = -1

        ' Layers are taken in collection order. Only those whose bottom lies below D are counted,
        ' and each counted layer adds one row to the rE arrays.
        For Each Strato As Strato In Stratigrafia.Strati
            If Strato.Hinf > D Then

                ' A zero modulus would be a divisor below, so the first such layer aborts the
                ' whole calculation with 0. The warning shows only while MsgEdometrico1 is True
                ' and then clears it. Rows already written to rE for earlier layers are kept.
                If Strato.Terreno.Eed = 0 Then
                    If MsgEdometrico1 = True Then
                        Call ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg085") & Strato.Terreno.Name &
                                     Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg086"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro")
                        MsgEdometrico1 = False
                    End If
                    CedimentoEdometrico = 0
                    Exit Function
                End If

                rEE = Strato.Hinf - D
                ' The layer top is clipped to the foundation level D, so a layer crossing D counts
                ' only its part below D, and Dz records that clipped thickness.
                ' Both depths are measured from the footing base.
                rH = Math.Max(Strato.Hsup, D) - D

                Dim Spessore_strato As Single
                Spessore_strato = rEE - rH


                ' nStrato starts at -1, so the first counted layer lands at index 0 of the report
                ' arrays.
                nStrato = nStrato + 1
                Hs = Hs + Spessore_strato
                ' Only the per-layer values are reset. Ced_ keeps summing across layers for the
                ' returned total.
                DeltaTens = 0
                Is2_ = 0


                ' At the centre every quadrant is B/2 by L/2, so one Iedometrico call multiplied
                ' by 4 stands for all four.
                If centro = True Then
                    'caso di baricentro dell'impronta: si sommano i contributi dei quattro quadranti uguali
                    Is_ = Iedometrico(dx1, dy1, rH, rEE)
                    Is2_ = Is2_ + 4 * Is_
                    Ced_ = Ced_ + 4 * Is_ / Strato.Terreno.Eed
                    ' IncrementoTensione receives dy before dx, the reverse of Iedometrico's
                    ' argument order.
                    DeltaTens = DeltaTens + 4 * IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy1, dx1, Xm, Ym, rEE)
                Else

                    'punti di controllo sui vertici
                    'per dy1=0 è come se perdessi lo spigolo 1
                    If dx1 * dy1 <> 0 Then

                        Is_ = Iedometrico(dx1, dy1, rH, rEE)
                        Is2_ = Is2_ + Is_
                        Ced_ = Ced_ + Is_ / Strato.Terreno.Eed
                        DeltaTens = DeltaTens + IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy1, dx1, Xm, Ym, rEE)
                    End If

                    If dx2 * dy2 <> 0 Then
                        Is_ = Iedometrico(dx2, dy2, rH, rEE)
                        Is2_ = Is2_ + Is_
                        Ced_ = Ced_ + Is_ / Strato.Terreno.Eed
                        DeltaTens = DeltaTens + IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy2, dx2, Xm, Ym, rEE)
                    End If


                    If dx3 * dy3 <> 0 Then
                        Is_ = Iedometrico(dx3, dy3, rH, rEE)
                        Is2_ = Is2_ + Is_
                        Ced_ = Ced_ + Is_ / Strato.Terreno.Eed
                        DeltaTens = DeltaTens + IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy3, dx3, Xm, Ym, rEE)
                    End If


                    If dx4 * dy4 <> 0 Then
                        Is_ = Iedometrico(dx4, dy4, rH, rEE)
                        Is2_ = Is2_ + Is_
                        Ced_ = Ced_ + Is_ / Strato.Terreno.Eed
                        DeltaTens = DeltaTens + IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy4, dx4, Xm, Ym, rEE)
                    End If
                End If
                ' ReDim Preserve grows all five report arrays by one row per counted layer,
                ' keeping them the same length.
                ReDim Preserve rE.Dz(nStrato), rE.Iz(nStrato), rE.StratoName(nStrato), rE.W_strato(nStrato), rE.E(nStrato)
                rE.Dz(nStrato) = rEE - rH
                rE.Iz(nStrato) = Is2_
                rE.StratoName(nStrato) = Strato.Terreno.Name
                ' Per-layer share of the total. Both this and the returned value use
                ' q/(2π)·Is2_/Eed, so the W_strato rows add up to the settlement returned.
                rE.W_strato(nStrato) = Tens_Verticale_In_Fondazione_Min / (2 * PI) * Is2_ / Strato.Terreno.Eed
                rE.E(nStrato) = Strato.Terreno.Eed
            End If
        Next
        ' The result has the length unit of the inputs: q/Eed is dimensionless and Iedometrico
        ' returns a length.
        CedimentoEdometrico = Tens_Verticale_In_Fondazione_Min / (2 * PI) * Ced_

    End Function

    ''' <summary>
    ''' Uses the same geometry, pressure and quadrant superposition as CedimentoEdometrico. Each
    ''' layer's influence is weighted by the soil's PSCedIniziale (R0) and PSCedConsolidamento (Rc),
    ''' giving an initial part W0 and a consolidation part Wc whose sum is returned. The layer loop
    ''' also ends at the first counted layer whose stress increment falls below 1% of q.
    ''' </summary>
    Public Function CedimentoPadfieldSharrock(ByVal B As Single, ByVal L As Single, ByVal D As Single, ByVal N As Single, ByVal Mb As Single, ByVal Stratigrafia As Stratigrafia, ByVal Xm As Single, ByVal Ym As Single, ByRef rE As ReportSLE) As Single
        '----------------------------------------------------------------------------------------
        'Funzione che restituisce il valore dell'abbassamento delle fondazioni (Padfield-Sharrock)
        '----------------------------------------------------------------------------------------
        'i pedici xy in r sono interpretati su 1,2,3,4 come i quadranti r1..4
        '----------------------------------------------------------------------------------------

        Dim centro As Boolean = (Xm = 0 And Ym = 0)
        ' Relative cutoff for the depth test at the end of the loop. With q = 50, a layer whose
        ' DeltaTens is under 0.5 ends the scan.
        Dim err As Single = 0.01

        'coordinate riferimento
        Dim x1 As Single = CSng(-B / 2)
        Dim y1 As Single = CSng(-L / 2)
        Dim x2 As Single = CSng(-B / 2)
        Dim y2 As Single = L / 2
        Dim x3 As Single = CSng(B / 2)
        Dim y3 As Single = CSng(L / 2)
        Dim x4 As Single = CSng(B / 2)
        Dim y4 As Single = CSng(-L / 2)

        '------------------------------------------
        'posizione del punto di controllo
        'baricentro (Xm e Ym)

        'coordinata interne riferite ai rettangoli di recinzione
        Dim dx1 As Single = Xm - x1
        Dim dy1 As Single = Ym - y1
        Dim dx2 As Single = Xm - x2
        Dim dy2 As Single = y2 - Ym
        Dim dx3 As Single = x3 - Xm
        Dim dy3 As Single = y3 - Ym
        Dim dx4 As Single = x4 - Xm
        Dim dy4 As Single = Ym - y4

        '----------------------------------------------------------------------------------------

        'calcolo cedimento Padfield Sharrock

        'variabili
        Dim Mby As Single
        Dim Is_, Hi As Single
        Dim Is2_ As Single

        Dim Sez As Single = CSng(B * L ^ 3 / 12)

        Mby = 0

        'se inoltre la tensione agente minima è minore di 0 ⇒ errore di calcolo
        Dim Tens_Verticale_In_Fondazione_Min As Single
        ' As in CedimentoEdometrico, Mby is 0 here, so q = N/(B·L).
        Tens_Verticale_In_Fondazione_Min = N / (B * L) - Mby / Sez * Ym

        rE.q = Tens_Verticale_In_Fondazione_Min

        If Tens_Verticale_In_Fondazione_Min <= 0 Then
            Return 0
        End If

        Dim DeltaTens As Single
        Dim Ced_0_ As Single = 0
        Dim Ced_sr_ As Single = 0

        Dim rH As Single
        Dim rEE As Single
        Dim nStrato As Integer = -1

        For Each Strato As Strato In Stratigrafia.Strati
            ' Both depths are measured from the footing base, as in CedimentoEdometrico.
            rH = Math.Max(Strato.Hsup, D) - D 'quota superiore dello strato, è il maggior valore tra quella dello strato e la quota di imposta
            rEE = Strato.Hinf - D   'quota inferiore dello strato

            Dim R0 As Single
            Dim Rc As Single

            ' R0 and Rc are read for every layer, including layers above D that the test below
            ' then skips.
            R0 = Strato.Terreno.PSCedIniziale
            Rc = Strato.Terreno.PSCedConsolidamento

            ' rH < rEE drops layers wholly above D and also those ending exactly at D, since rH =
            ' rEE = 0 there.
            If rH < rEE Then 'esclude dal calcolo gli strati sopra la quota di imposta

                ' Same zero-modulus abort as CedimentoEdometrico, using the same MsgEdometrico1
                ' flag. A warning shown by either method therefore silences the other as well.
                If Strato.Terreno.Eed = 0 Then

                    If MsgEdometrico1 = True Then
                        Call ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg087") & Strato.Terreno.Name & Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg088"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro")

                        MsgEdometrico1 = False
                    End If
                    CedimentoPadfieldSharrock = 0
                    Exit Function
                End If

                DeltaTens = 0

                nStrato = nStrato + 1

                Dim Ispt As Single

                Is2_ = 0

                If centro = True Then
                    Is_ = Iedometrico(dx1, dy1, rH, rEE)
                    Is2_ = Is2_ + 4 * Is_
                    ' Both sums use the same Is_ and differ only by the soil coefficient. For
                    ' example, R0 = 0.2 and Rc = 0.8 split this layer's contribution 1:4 between
                    ' the initial and consolidation parts.
                    Ced_0_ = Ced_0_ + 4 * R0 * Is_ / Strato.Terreno.Eed
                    Ced_sr_ = Ced_sr_ + 4 * Rc * Is_ / Strato.Terreno.Eed
                    DeltaTens = DeltaTens + 4 * IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy1, dx1, Xm, Ym, rEE)
                Else
                    'punti di controllo sui vertici
                    'per dy1=0 è come se perdessi lo spigolo 1
                    If dx1 * dy1 <> 0 Then

                        Is_ = Iedometrico(dx1, dy1, rH, rEE)
                        Is2_ = Is2_ + Is_
                        Ced_0_ = Ced_0_ + R0 * Is_ / Strato.Terreno.Eed
                        Ced_sr_ = Ced_sr_ + Rc * Is_ / Strato.Terreno.Eed
                        DeltaTens = DeltaTens + IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy1, dx1, Xm, Ym, rEE)
                    End If

                    If dx2 * dy2 <> 0 Then
                        Is_ = Iedometrico(dx2, dy2, rH, rEE)
                        Is2_ = Is2_ + Is_
                        Ced_0_ = Ced_0_ + R0 * Is_ / Strato.Terreno.Eed
                        Ced_sr_ = Ced_sr_ + Rc * Is_ / Strato.Terreno.Eed
                        DeltaTens = DeltaTens + IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy2, dx2, Xm, Ym, rEE)
                    End If

                    If dx3 * dy3 <> 0 Then
                        Is_ = Iedometrico(dx3, dy3, rH, rEE)
                        Is2_ = Is2_ + Is_
                        Ced_0_ = Ced_0_ + R0 * Is_ / Strato.Terreno.Eed
                        Ced_sr_ = Ced_sr_ + Rc * Is_ / Strato.Terreno.Eed
                        DeltaTens = DeltaTens + IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy3, dx3, Xm, Ym, rEE)
                    End If

                    If dx4 * dy4 <> 0 Then
                        Is_ = Iedometrico(dx4, dy4, rH, rEE)
                        Is2_ = Is2_ + Is_
                        Ced_0_ = Ced_0_ + R0 * Is_ / Strato.Terreno.Eed
                        Ced_sr_ = Ced_sr_ + Rc * Is_ / Strato.Terreno.Eed
                        DeltaTens = DeltaTens + IncrementoTensione(Tens_Verticale_In_Fondazione_Min, dy4, dx4, Xm, Ym, rEE)
                    End If
                End If

                ' Nine report arrays grow together, one row per counted layer, so every index
                ' refers to the same layer in all of them.
                ReDim Preserve rE.R0(nStrato), rE.Rc(nStrato), rE.Dz(nStrato), rE.Iz(nStrato), rE.StratoName(nStrato), rE.W0_strato(nStrato), rE.Wc_strato(nStrato), rE.W_strato(nStrato), rE.E(nStrato)
                rE.R0(nStrato) = R0
                rE.Rc(nStrato) = Rc
                rE.Dz(nStrato) = rEE - rH
                rE.Iz(nStrato) = Is2_
                rE.StratoName(nStrato) = Strato.Terreno.Name
                rE.E(nStrato) = Strato.Terreno.Eed
                rE.W0_strato(nStrato) = Tens_Verticale_In_Fondazione_Min / (2 * PI) * R0 * Is2_ / Strato.Terreno.Eed
                rE.Wc_strato(nStrato) = Tens_Verticale_In_Fondazione_Min / (2 * PI) * Rc * Is2_ / Strato.Terreno.Eed
                ' The row total is W0_strato + Wc_strato. Summed over the rows written, it matches
                ' the value returned.
                rE.W_strato(nStrato) = rE.W0_strato(nStrato) + rE.Wc_strato(nStrato)
                ' Tested after the row is written, so the layer where the increment first falls
                ' below err·q is still counted and reported. DeltaTens is built from
                ' IncrementoTensione calls given this layer's bottom depth rEE.
                If DeltaTens / Tens_Verticale_In_Fondazione_Min < err Then
                    Exit For
                End If
            End If
        Next

        ' W0 and Wc cover only the layers visited before the loop ended.
        rE.W0 = Tens_Verticale_In_Fondazione_Min / (2 * PI) * Ced_0_
        rE.Wc = Tens_Verticale_In_Fondazione_Min / (2 * PI) * Ced_sr_
        CedimentoPadfieldSharrock = Tens_Verticale_In_Fondazione_Min / (2 * PI) * (Ced_0_ + Ced_sr_)

    End Function

    ''' <summary>
    ''' Closed-form influence of a uniformly loaded B × L rectangle on the soil between depths Hsup
    ''' and Hinf, below one corner of the rectangle. The callers multiply it by q/(2π·Eed) to get a
    ''' settlement and add up to four such corners. The result has the dimension of length.
    ''' </summary>
    Public Function Iedometrico(ByVal B As Single, ByVal L As Single, ByVal Hsup As Single, ByVal Hinf As Single) As Single
        '----------------------------------------------------------------------------------------
        'Consultare la teoria dell'elasticità (Bowles)
        '----------------------------------------------------------------------------------------
        'Funzione che restituisce il valore d'influenza di un rettangolo uniformemente carico in un punto posto in M posizione definita
        'B = distanza dal punto di controllo al lato perpendicolare a B
        'L = distanza dal punto di controllo al lato perpendicolare a L
        'Hsup = distanza dal punto di controllo al piano superiore del terreno
        'Hinf = distanza dal punto di controllo al piano inferiore del terreno
        '----------------------------------------------------------------------------------------

        Dim R1 As Single = CSng((B ^ 2 + L ^ 2 + Hsup ^ 2) ^ 0.5)
        Dim R2 As Single = CSng((B ^ 2 + L ^ 2 + Hinf ^ 2) ^ 0.5)
        ' With Hsup = 0, B·L/(0·R1) is +∞ in Single arithmetic and Atan gives π/2, so the first
        ' term is 0 and a layer starting at the footing base needs no special case. With B or L
        ' equal to 0 that argument becomes 0/0 instead, which the callers avoid by skipping
        ' zero-sided quadrants.
        Iedometrico = CSng(-Hsup * Atan(B * L / (Hsup * R1)) + Hinf * Atan(B * L / (Hinf * R2)) - L * Log((R1 - B) * (R2 + B) / (R1 + B) / (R2 - B)) - B / 2 * Log((B ^ 2 + Hinf ^ 2) * (R1 - L) ^ 3 * (R2 + L) / (B ^ 2 + Hsup ^ 2) / (R1 + L) / (R2 - L) ^ 3))

    End Function


    ''' <summary>
    ''' Computes beta from four straight lines in Askempton, one for each Lamda = H/B value in {0.5,
    ''' 1, 10, 100}. The four values are then interpolated at Lamda with Interpola, which holds
    ''' Lamda below 0.5 or above 100 at the end values. Askempton itself is not clamped, so each
    ''' line extends beyond its two defining points.
    ''' </summary>
    Public Function BetaSkemptonBjerrum(ByVal H As Single, ByVal B As Single, ByVal Askempton As Single, ByVal TypeFound As TypeFoundationEnum) As Single
        '----------------------------------------------------------------------------------------
        'Funzione che permette di trovare il parametro Beta condizionante l'abbassamento elastico
        'grafico di Skempton-Bjerrum
        '----------------------------------------------------------------------------------------
        'definizione dei valori dei diagrammi di Skempton-Bjerrum
        '----------------------------------------------------------------------------------------
        'TypeFound = 0 -->   rettangolare
        'altrimenti    -->   nastriforme
        '----------------------------------------------------------------------------------------

        Dim Beta As Single
        Dim Lamda As Single

        Dim Valori_x() As Single
        Dim Valori_y() As Single

        Lamda = H / B

        Dim Result As Single

        Dim A0, A1, A2, A3, A4 As Single

        Dim Result0, Result1, Result2, Result3, Result4 As Single


        ' Any TypeFound other than Rigido takes the strip set, which differs from the rectangular one
        ' only in the first two lines.
        If TypeFound = TypeFoundationEnum.Rigido Then

            A0 = 0.2
            A1 = 0.8
            A2 = 0.9
            A3 = 1
            ' Each ResultK is the line through (A0, A1) and (A2, A3): Askempton = A0 gives A1 and
            ' Askempton = A2 gives A3 = 1. Here the line passes through (0.2, 0.8) and (0.9, 1).
            Result0 = A1 + (A3 - A1) / (A2 - A0) * (Askempton - A0)

            A0 = 0
            A1 = 0.58
            A2 = 0.9
            A3 = 1
            Result1 = A1 + (A3 - A1) / (A2 - A0) * (Askempton - A0)

            A0 = 0.1
            A1 = 0.4
            A2 = 0.9
            A3 = 1
            Result2 = A1 + (A3 - A1) / (A2 - A0) * (Askempton - A0)

            A0 = 0
            A1 = 0.2
            A2 = 0.9
            A3 = 1
            Result3 = A1 + (A3 - A1) / (A2 - A0) * (Askempton - A0)

            ' Example: Askempton = 0.5 gives Result1 ≈ 0.813 and Result2 = 0.7. H/B = 5 lies 4/9
            ' of the way from 1 to 10, so beta ≈ 0.813 - 0.113·4/9 ≈ 0.763.
            Valori_x = New Single() {0.5, 1, 10, 100}
            Valori_y = New Single() {Result0, Result1, Result2, Result3}

        Else

            A0 = 0.4
            A1 = 0.8
            A2 = 0.9
            A3 = 1
            Result0 = A1 + (A3 - A1) / (A2 - A0) * (Askempton - A0)

            A0 = 0.0
            A1 = 0.5
            A2 = 0.9
            A3 = 1
            Result1 = A1 + (A3 - A1) / (A2 - A0) * (Askempton - A0)

            A0 = 0.1
            A1 = 0.4
            A2 = 0.9
            A3 = 1
            Result2 = A1 + (A3 - A1) / (A2 - A0) * (Askempton - A0)

            A0 = 0.0
            A1 = 0.2
            A2 = 0.9
            A3 = 1
            Result3 = A1 + (A3 - A1) / (A2 - A0) * (Askempton - A0)

            Valori_x = New Single() {0.5, 1, 10, 100}
            Valori_y = New Single() {Result0, Result1, Result2, Result3}
        End If



        ' Both arrays have four entries with distinct rising abscissas, so Interpola takes neither
        ' of its message branches for any finite Lamda.
        Result = Interpola(Valori_x, Valori_y, Lamda)
        BetaSkemptonBjerrum = Result

    End Function

#End Region



End Class
