' Stand-in for the CosineKitty "Astronomy Engine" library, which no package registry here serves.
' Only the part the program uses is provided: sun and moon rise/set times. Positions come from the
' standard low-precision formulas of the Astronomical Almanac (sun about 0.01 degrees, moon about
' 0.3 degrees), which gives rise and set times good to a minute or two.
Namespace CosineKitty

    Public Enum Body
        Sun
        Moon
    End Enum

    Public Enum Direction
        Rise
        [Set]
    End Enum

    ''' <summary>A place on the Earth: latitude and longitude in degrees (north and east positive), height in metres.</summary>
    Public Class Observer
        Public ReadOnly Latitude As Double
        Public ReadOnly Longitude As Double
        Public ReadOnly Height As Double

        Public Sub New(latitude As Double, longitude As Double, height As Double)
            Me.Latitude = latitude
            Me.Longitude = longitude
            Me.Height = height
        End Sub
    End Class

    ''' <summary>A moment in time, kept as UT days since 2000-01-01 12:00 UTC (J2000).</summary>
    Public Class AstroTime
        Private Shared ReadOnly J2000 As New DateTime(2000, 1, 1, 12, 0, 0, DateTimeKind.Utc)

        Friend ReadOnly Ut As Double

        Public Sub New(utc As DateTime)
            ' Local times are converted; unspecified times are taken as UTC.
            If utc.Kind = DateTimeKind.Local Then utc = utc.ToUniversalTime()
            Ut = (utc.Ticks - J2000.Ticks) / CDbl(TimeSpan.TicksPerDay)
        End Sub

        Friend Sub New(ut As Double)
            Me.Ut = ut
        End Sub

        Public Function ToUtcDateTime() As DateTime
            Return New DateTime(J2000.Ticks + CLng(Math.Round(Ut * TimeSpan.TicksPerDay)), DateTimeKind.Utc)
        End Function
    End Class

    Public Class Astronomy
        Private Const Deg As Double = Math.PI / 180.0
        ' Atmospheric refraction at the horizon, in degrees (34 arcminutes).
        Private Const Refraction As Double = 34.0 / 60.0
        ' Difference TT - UT in days (about 69 seconds in the 2020s); the formulas expect TT.
        Private Const DeltaT As Double = 69.0 / 86400.0

        ''' <summary>
        ''' Finds the first time after startTime, within limitDays, when the upper limb of the body
        ''' crosses the horizon in the given direction. Returns Nothing when there is no such crossing.
        ''' </summary>
        Public Shared Function SearchRiseSet(body As Body, observer As Observer, direction As Direction,
                                             startTime As AstroTime, limitDays As Double,
                                             metersAboveGround As Double) As AstroTime
            Dim sign As Double = If(direction = Direction.Rise, 1.0, -1.0)
            Dim stepDays As Double = 10.0 / 1440.0
            Dim t1 As Double = startTime.Ut
            Dim tEnd As Double = startTime.Ut + limitDays
            Dim f1 As Double = sign * HorizonOffset(body, observer, t1, metersAboveGround)
            While t1 < tEnd
                Dim t2 As Double = Math.Min(t1 + stepDays, tEnd)
                Dim f2 As Double = sign * HorizonOffset(body, observer, t2, metersAboveGround)
                If f1 < 0 AndAlso f2 >= 0 Then
                    ' Bisect until the bracket is under half a second wide.
                    While t2 - t1 > 0.5 / 86400.0
                        Dim tm As Double = (t1 + t2) / 2
                        If sign * HorizonOffset(body, observer, tm, metersAboveGround) < 0 Then t1 = tm Else t2 = tm
                    End While
                    Return New AstroTime((t1 + t2) / 2)
                End If
                t1 = t2
                f1 = f2
            End While
            Return Nothing
        End Function

        ' Geocentric altitude of the body's centre minus the altitude at which its upper limb
        ' appears on the horizon (degrees). Positive means the upper limb is visible.
        Private Shared Function HorizonOffset(body As Body, observer As Observer, ut As Double,
                                              metersAboveGround As Double) As Double
            Dim ra, dec, threshold As Double
            If body = Body.Sun Then
                SunPosition(ut + DeltaT, ra, dec)
                threshold = -(Refraction + 16.0 / 60.0)
            Else
                Dim parallax As Double
                MoonPosition(ut + DeltaT, ra, dec, parallax)
                ' Semi-diameter is 0.2725 times the horizontal parallax (about 15.5 arcminutes).
                threshold = parallax - 0.2725 * parallax - Refraction
            End If
            ' Dip of the horizon for an eye above the ground.
            If metersAboveGround > 0 Then threshold -= 0.0293 * Math.Sqrt(metersAboveGround)
            Return Altitude(observer, ut, ra, dec) - threshold
        End Function

        ' Altitude in degrees of a point with right ascension and declination (degrees) at time ut.
        Private Shared Function Altitude(observer As Observer, ut As Double, ra As Double, dec As Double) As Double
            Dim gmst As Double = 280.46061837 + 360.98564736629 * ut
            Dim hourAngle As Double = (gmst + observer.Longitude - ra) * Deg
            Dim lat As Double = observer.Latitude * Deg
            Dim sinAlt As Double = Math.Sin(lat) * Math.Sin(dec * Deg) +
                                   Math.Cos(lat) * Math.Cos(dec * Deg) * Math.Cos(hourAngle)
            Return Math.Asin(Math.Max(-1.0, Math.Min(1.0, sinAlt))) / Deg
        End Function

        Private Shared Function Obliquity(d As Double) As Double
            Return 23.439 - 0.0000004 * d
        End Function

        ' Sun: mean longitude and mean anomaly plus the equation of centre.
        Private Shared Sub SunPosition(d As Double, ByRef ra As Double, ByRef dec As Double)
            Dim meanLon As Double = 280.46 + 0.9856474 * d
            Dim g As Double = (357.528 + 0.9856003 * d) * Deg
            Dim lambda As Double = meanLon + 1.915 * Math.Sin(g) + 0.02 * Math.Sin(2 * g)
            EclipticToEquatorial(lambda, 0.0, Obliquity(d), ra, dec)
        End Sub

        ' Moon: mean longitude plus the largest periodic terms (equation of centre, evection,
        ' variation, annual equation), latitude and horizontal parallax, all in degrees.
        Private Shared Sub MoonPosition(d As Double, ByRef ra As Double, ByRef dec As Double, ByRef parallax As Double)
            Dim t As Double = d / 36525.0
            Dim lambda As Double = 218.32 + 481267.881 * t +
                6.29 * SinD(135.0 + 477198.87 * t) - 1.27 * SinD(259.3 - 413335.36 * t) +
                0.66 * SinD(235.7 + 890534.22 * t) + 0.21 * SinD(269.9 + 954397.74 * t) -
                0.19 * SinD(357.5 + 35999.05 * t) - 0.11 * SinD(186.5 + 966404.03 * t)
            Dim beta As Double =
                5.13 * SinD(93.3 + 483202.02 * t) + 0.28 * SinD(228.2 + 960400.89 * t) -
                0.28 * SinD(318.3 + 6003.15 * t) - 0.17 * SinD(217.6 - 407332.21 * t)
            parallax = 0.9508 +
                0.0518 * CosD(134.9 + 477198.85 * t) + 0.0095 * CosD(259.2 - 413335.38 * t) +
                0.0078 * CosD(235.7 + 890534.23 * t) + 0.0028 * CosD(269.9 + 954397.7 * t)
            EclipticToEquatorial(lambda, beta, Obliquity(d), ra, dec)
        End Sub

        Private Shared Sub EclipticToEquatorial(lambda As Double, beta As Double, eps As Double,
                                                ByRef ra As Double, ByRef dec As Double)
            Dim l As Double = lambda * Deg, b As Double = beta * Deg, e As Double = eps * Deg
            ra = Math.Atan2(Math.Sin(l) * Math.Cos(e) - Math.Tan(b) * Math.Sin(e), Math.Cos(l)) / Deg
            dec = Math.Asin(Math.Sin(b) * Math.Cos(e) + Math.Cos(b) * Math.Sin(e) * Math.Sin(l)) / Deg
        End Sub

        Private Shared Function SinD(x As Double) As Double
            Return Math.Sin(x * Deg)
        End Function

        Private Shared Function CosD(x As Double) As Double
            Return Math.Cos(x * Deg)
        End Function
    End Class

End Namespace
