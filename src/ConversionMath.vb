''' <summary>Cluster counts and subject totals of two-group cluster designs.</summary>
Module ConversionMath

    ''' <summary>A negative size in group 2 is read as a multiple of group 1's: -0.5 with 10 gives 5.</summary>
    Private Function Group2Size(ByVal size2 As Double, ByVal size1 As Double) As Double
        Return If(size2 >= 0.0#, size2, Math.Abs(size2 * size1))
    End Function

    ''' <summary>
    ''' From the cluster counts K1, K2 and cluster sizes M1, M2 (negative K2 or M2 read as multiples
    ''' of group 1's): KK2 and MM2 the group-2 count and size, K the clusters counted (K1 when
    ''' positive, KK2 when K2 is positive), N1 and N2 the subjects rounded up and N their total.
    ''' </summary>
    Public Sub Calculate_Kk2M1M2mm2N1N2NFromKsMsMults(ByRef k1 As Double, ByRef k2 As Double, ByRef kk2 As Double, ByRef k As Double,
                                                     ByRef m1 As Double, ByRef m2 As Double, ByRef mm2 As Double,
                                                     ByRef n1 As Double, ByRef n2 As Double, ByRef n As Double)
        kk2 = Group2Size(k2, k1)
        ComputeMM2(m1, m2, mm2, 0.0#)
        k = 0.0#
        If k1 > 0.0# Then k += k1
        If k2 > 0.0# Then k += kk2
        n1 = Math.Ceiling(k1 * m1)
        n2 = Math.Ceiling(kk2 * mm2)
        n = n1 + n2
    End Sub
    Public Sub SubSet(ByRef k1 As Double, ByRef k2 As Double, ByRef kk2 As Double, ByRef k As Double,
                      ByRef m1 As Double, ByRef m2 As Double, ByRef mm2 As Double,
                      ByRef n1 As Double, ByRef n2 As Double, ByRef n As Double)
        Calculate_Kk2M1M2mm2N1N2NFromKsMsMults(k1, k2, kk2, k, m1, m2, mm2, n1, n2, n)
    End Sub

    ''' <summary>As Calculate_Kk2M1M2mm2N1N2NFromKsMsMults, with mAve the mean of the two cluster sizes.</summary>
    Public Sub ComputeSampleSizes(ByRef k1 As Double, ByRef k2 As Double, ByRef kk2 As Double, ByRef kt As Double,
                                  ByRef m1 As Double, ByRef m2 As Double, ByRef mAve As Double,
                                  ByRef n1 As Double, ByRef n2 As Double, ByRef n As Double)
        Dim mm2 As Double
        Calculate_Kk2M1M2mm2N1N2NFromKsMsMults(k1, k2, kk2, kt, m1, m2, mm2, n1, n2, n)
        mAve = (m1 + mm2) / 2.0#
    End Sub

    ''' <summary>MM2, the group-2 cluster size, and in multiple the ratio MM2 / M1.</summary>
    Public Sub ComputeMM2(ByRef m1 As Double, ByRef m2 As Double, ByRef mm2 As Double, ByRef multiple As Double)
        mm2 = Group2Size(m2, m1)
        multiple = If(m1 <> 0.0#, mm2 / m1, 0.0#)
    End Sub

End Module
