' Works out the Moon's phase angle from the days elapsed since a fixed reference new moon. From
' that angle it derives age, illumination and phase names, and it adds a simplified rotation angle
' plus sun and moon rise and set times from the CosineKitty Astronomy library. Display_Moon_Info
' is the main path: it calls Get_Moon_Information (which calls CalculateMoonAngle and
' Get_Moon_Rotation), keeps the result in moon_MinutesTimer, builds a brightness-adjusted and
' rotated tray icon, and fills the MainInstance text boxes. The generated icon is owned through
' _lastGeneratedMoonIcon and swapped by SetMoonPhaseIcon and SetDefaultApplicationIcon.
' Check_Current_Moon_Image_Changes compares the current image index and rotation with the values
' stored in the config and writes them back when they differ.
#Region "Imports"
Imports CosineKitty
#End Region

Module MoonInfo

#Region "Structure"
	''' <summary>
	''' One snapshot of the Moon state: Angle is normalised to 0–360, and the age, illumination and
	''' name fields are all derived from that one angle.
	''' </summary>
	Structure MoonInformation
		Dim Angle As Double
		Dim AgeTotalDays As Double
		Dim AgeDays As Double
		Dim AgeHours As Double
		Dim AgeMinutes As Double
		Dim WaxingWaning As String
		Dim PhaseName As String
		Dim PhaseNameShort As String
		Dim Illumination As Double
		Dim IlluminationPercent As Double
		Dim Rotation As Double
	End Structure
#End Region

#Region "Consts"
	'Schlüsseldaten
	Private ReadOnly SynodicMonth As Double = 29.530588853
	''' <summary>
	''' Epoch for CalculateMoonAngle, which counts elapsed days from this new moon in units of
	''' SynodicMonth.
	''' </summary>
	Private ReadOnly ReferenceNewMoon As New Date(2000, 1, 6, 18, 14, 0, DateTimeKind.Utc) 'bekannter Neumond
#End Region

#Region "Get_Moon_Information - Function"
	''' <summary>
	''' Converts the phase angle into an age split into whole days, hours and minutes, for example
	''' 90° gives 0.25 of 29.530588853 = 7.3826 days, which becomes 7 d, floor(0.3826*24) = 9 h and
	''' floor(0.1835*60) = 11 min.
	''' </summary>
	Public Function Get_Moon_Information() As MoonInformation
		' VB Mod keeps the sign of the dividend, so a negative angle is shifted up to keep the
		' range 0–360.
		Dim Angle As Double = CalculateMoonAngle() Mod 360
		If Angle < 0 Then Angle += 360
		Dim fraction As Double = Angle / 360
		Dim age_total_days As Double = fraction * SynodicMonth
		Dim age_days As Double = Math.Floor(age_total_days)
		Dim age_hours As Double = Math.Floor((age_total_days - age_days) * 24)
		' Subtracts the whole days and whole hours from the total in hour units and floors the
		' leftover fraction of an hour times 60.
		Dim age_minutes As Double = Math.Floor((age_total_days * 24 - age_days * 24 - age_hours) * 60)
		' Get_Moon_Rotation reads DateTime.UtcNow again and writes Txb_Moon_Rotation as a side
		' effect while this structure is being built.
		Dim Moon As New MoonInformation With {
			.Angle = Angle,
			.AgeTotalDays = age_total_days,
			.AgeDays = age_days,
			.AgeHours = age_hours,
			.AgeMinutes = age_minutes,
			.Illumination = MoonIllumination(Angle),
			.IlluminationPercent = MoonIlluminationPercent(Angle),
			.PhaseName = GetMoonPhaseName(Angle),
			.PhaseNameShort = GetMoonPhaseNameShort(Angle),
			.WaxingWaning = WaxingWaning(Angle),
			.Rotation = Get_Moon_Rotation()
			}
		' Formatting with the invariant culture and then replacing the dot gives a comma decimal
		' whatever the current culture is, e.g. 7.3826 becomes "7,38".
		MainInstance.Txb_Moon_Age.Text = Math.Round(Moon.AgeTotalDays, 2).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ",") '<-- Auf Deutsch Komma
		Return Moon
	End Function
#End Region

#Region "Get_Moon_Rotation - Function"
	Public Function Get_Moon_Rotation() As Double
		Dim lat As Double = App_Json_Config_Manager.Current.Common_User_Latitude  'Breite
		Dim lon As Double = App_Json_Config_Manager.Current.Common_User_Longitude 'Länge
		' One timestamp feeds both d and TimeOfDay, so the two terms stay consistent within a
		' call.
		Dim now As DateTime = DateTime.UtcNow
		'Julianisches Datum (JD) relativ zu J2000.0 (1.1.2000 12:00 UTC)
		Dim d As Double = (now - New DateTime(2000, 1, 1, 12, 0, 0, DateTimeKind.Utc)).TotalDays
		'Mittlere Länge und Knoten (Vereinfachung, ausreichend für Rotation)
		Dim L As Double = (218.316 + 13.176396 * d) Mod 360 'mittlere Länge der Mondbahn
		Dim M As Double = (134.963 + 13.064993 * d) Mod 360 'mittlere Anomalie
		Dim F As Double = (93.272 + 13.22935 * d) Mod 360 'Argument der Breite
		'UTC Stunde als Winkel nach J2000 / Länge
		Dim Phi As Double = lat * Math.PI / 180.0 'Phi   = Breitengrad in rad bei minus = Südliche Breite; bei plus = Nördliche Breite
		' The Earth turns 15° per hour, so UTC hours times 15 gives a Greenwich angle, to which
		' the longitude is added and L subtracted.
		Dim Theta As Double = ((now.TimeOfDay.TotalHours * 15.0) + lon - L) * Math.PI / 180.0 'stundenwinkel UTC Zeit Hours * 15; Länge
		Dim I As Double = 5.145 * Math.Sin(F * Math.PI / 180.0) * Math.PI / 180.0 'Inklination
		Dim Rot As Double = Math.Atan2(
			Math.Sin(Theta),
			Math.Tan(Phi) * Math.Cos(I) - Math.Sin(I) * Math.Cos(Theta)
			) * 180 / Math.PI
		' Atan2 returns -180..180; adding 360 to negatives gives e.g. -30 → 330.
		If Rot < 0 Then Rot += 360
		' CInt rounds to nearest with ties to even, so 359.6 is shown as "360" although the
		' returned value stays below 360.
		MainInstance.Txb_Moon_Rotation.Text = CStr(CInt(Rot))
		Return Rot
	End Function
#End Region

#Region "BerechneSonnenAufUntergang - Sub"
	''' <summary>
	''' Thin wrapper that fixes the body to the Sun; the outputs stay Nothing when no event falls on
	''' the local date.
	''' </summary>
	Public Sub BerechneSonnenAufUntergang(
		ByVal lokalesDatum As Date,
		ByRef aufgangUtc As Date?, ByRef untergangUtc As Date?,
		ByRef aufgangLokal As Date?, ByRef untergangLokal As Date?)
		BerechneAufUntergang(Body.Sun, lokalesDatum, aufgangUtc, untergangUtc, aufgangLokal, untergangLokal)
	End Sub
#End Region

#Region "BerechneMondAufUntergang - Sub"
	''' <summary>
	''' Same as the sun wrapper but for the Moon, which on some local days has no rise or no set, so
	''' the outputs can stay Nothing.
	''' </summary>
	Public Sub BerechneMondAufUntergang(
		ByVal lokalesDatum As Date,
		ByRef aufgangUtc As Date?, ByRef untergangUtc As Date?,
		ByRef aufgangLokal As Date?, ByRef untergangLokal As Date?)
		BerechneAufUntergang(Body.Moon, lokalesDatum, aufgangUtc, untergangUtc, aufgangLokal, untergangLokal)
	End Sub
#End Region

#Region "BerechneAufUntergang - Sub"
	''' <summary>
	''' Finds the first rise and first set within 1.5 days after local midnight of lokalesDatum for
	''' the fixed observer (user latitude and longitude, 420 m). Each time is kept in both UTC and
	''' local form only if it falls on that same local date.
	''' </summary>
	Private Sub BerechneAufUntergang(ByVal himmelskoerper As Body,
									 ByVal lokalesDatum As Date,
									 ByRef aufgangUtc As Date?, ByRef untergangUtc As Date?,
									 ByRef aufgangLokal As Date?, ByRef untergangLokal As Date?)
		' Resetting all four ByRef outputs first guarantees that a rejected or missing event
		' reaches the caller as Nothing rather than a stale value.
		aufgangUtc = Nothing
		untergangUtc = Nothing
		aufgangLokal = Nothing
		untergangLokal = Nothing

		'Beobachter am Standort des Benutzers, Höhe ca. 420m
		Dim obs As New Observer(App_Json_Config_Manager.Current.Common_User_Latitude, App_Json_Config_Manager.Current.Common_User_Longitude, 420)
		'Beginn des Suchtages auf 00:00 lokaler Zeit setzen, dann in UTC umrechnen
		Dim lokalerStart = Date.SpecifyKind(lokalesDatum.Date, DateTimeKind.Unspecified)
		Dim utcStart = TimeZoneInfo.ConvertTimeToUtc(lokalerStart, TimeZoneInfo.Local)
		Dim startTime As New AstroTime(utcStart)

		'Sonnenaufgang/-untergang und Monduntergang um maximal 1.5 Tag ab Mitternacht suchen
		Dim suchtiefeTage = 1.5
		' SearchRiseSet returns Nothing when no event is found inside the search window.
		Dim uhrzeitAufgang = Astronomy.SearchRiseSet(himmelskoerper, obs, Direction.Rise, startTime, suchtiefeTage, 0)
		Dim uhrzeitUntergang = Astronomy.SearchRiseSet(himmelskoerper, obs, Direction.Set, startTime, suchtiefeTage, 0)

		'Zeiten auf gewünschten Tag prüfen und einsetzen
		If uhrzeitAufgang IsNot Nothing Then
			Dim uhrzeitAufgangUtc = uhrzeitAufgang.ToUtcDateTime()
			Dim uhrzeitAufgangLokal = TimeZoneInfo.ConvertTimeFromUtc(uhrzeitAufgangUtc, TimeZoneInfo.Local)
			' The 1.5-day window can reach into the next day. An event from that day is dropped
			' here, so a moonrise that skips today yields Nothing instead of tomorrow's time.
			If uhrzeitAufgangLokal.Date = lokalesDatum.Date Then
				aufgangUtc = uhrzeitAufgangUtc
				aufgangLokal = uhrzeitAufgangLokal
			End If
		End If
		If uhrzeitUntergang IsNot Nothing Then
			Dim uhrzeitUntergangUtc = uhrzeitUntergang.ToUtcDateTime()
			Dim uhrzeitUntergangLokal = TimeZoneInfo.ConvertTimeFromUtc(uhrzeitUntergangUtc, TimeZoneInfo.Local)
			If uhrzeitUntergangLokal.Date = lokalesDatum.Date Then
				untergangUtc = uhrzeitUntergangUtc
				untergangLokal = uhrzeitUntergangLokal
			End If
		End If
	End Sub
#End Region

#Region "WaxingWaning - Function"
	''' <summary>
	''' Angles below 180 count as waxing; exactly 180 and above count as waning.
	''' </summary>
	Private Function WaxingWaning(angle As Double) As String
		Dim output As String = My.Resources.Moon_IsWaning ' Abnehmend
		If angle < 180 Then output = My.Resources.Moon_IsWaxing ' Zunehmend
		Return output
	End Function
#End Region

#Region "GetMoonPhaseName - Function"
	''' <summary>
	''' Splits the circle into twelve named buckets: 10°-wide windows centred on 0, 90, 180 and 270,
	''' and 40°-wide ranges between them. For example 90 → Moon_04, and 355 itself falls into the
	''' final Else (Moon_12), which covers 315–355.
	''' </summary>
	Public Function GetMoonPhaseName(angle As Double) As String
		angle = angle Mod 360
		If angle < 0 Then angle += 360
		Dim output As String
		If angle > 355 Or angle <= 5 Then
			output = My.Resources.Moon_01
		ElseIf angle > 5 And angle <= 45 Then
			output = My.Resources.Moon_02
		ElseIf angle > 45 And angle <= 85 Then
			output = My.Resources.Moon_03
		ElseIf angle > 85 And angle <= 95 Then
			output = My.Resources.Moon_04
		ElseIf angle > 95 And angle <= 135 Then
			output = My.Resources.Moon_05
		ElseIf angle > 135 And angle <= 175 Then
			output = My.Resources.Moon_06
		ElseIf angle > 175 And angle <= 185 Then
			output = My.Resources.Moon_07
		ElseIf angle > 185 And angle <= 225 Then
			output = My.Resources.Moon_08
		ElseIf angle > 225 And angle <= 265 Then
			output = My.Resources.Moon_09
		ElseIf angle > 265 And angle <= 275 Then
			output = My.Resources.Moon_10
		ElseIf angle > 275 And angle < 315 Then
			output = My.Resources.Moon_11
		Else
			output = My.Resources.Moon_12
		End If
		Return output
	End Function
#End Region

#Region "GetMoonPhaseNameShort - Function"
	''' <summary>
	''' Coarser four-way naming: new (355–5), full (175–185), Moon_14 for 5–175 and Moon_13 for the
	''' remaining waning range.
	''' </summary>
	Public Function GetMoonPhaseNameShort(angle As Double) As String
		angle = angle Mod 360
		If angle < 0 Then angle += 360
		Dim output As String
		If angle > 355 Or angle <= 5 Then
			output = My.Resources.Moon_01
		ElseIf angle > 5 And angle <= 175 Then
			output = My.Resources.Moon_14
		ElseIf angle > 175 And angle <= 185 Then
			output = My.Resources.Moon_07
		Else
			output = My.Resources.Moon_13
		End If
		Return output
	End Function
#End Region

#Region "MoonIllumination - Function"
	''' <summary>
	''' Lit fraction (1 − cos)/2: 0 at 0°, 0.5 at 90°, 1 at 180°, and back to 0.5 at 270°.
	''' </summary>
	Public Function MoonIllumination(angleDeg As Double) As Double
		Dim angleRad As Double = angleDeg * Math.PI / 180
		Return (1 - Math.Cos(angleRad)) / 2 'Wert zwischen 0 und 1
	End Function
#End Region

#Region "MoonIlluminationPercent - Function"
	''' <summary>
	''' Same formula scaled to percent, e.g. 60° gives (1 − 0.5)/2*100 = 25.
	''' </summary>
	Public Function MoonIlluminationPercent(angleDeg As Double) As Double
		Return (1 - Math.Cos(angleDeg * Math.PI / 180)) / 2 * 100
	End Function
#End Region

#Region "Display_Moon_Info - Sub"
	''' <summary>
	''' Refreshes the shared moon_MinutesTimer, then rebuilds the tray icon, then writes the status
	''' text with today's sun and moon rise and set times and the current image index.
	''' </summary>
	Public Sub Display_Moon_Info() 'Infobereich
		moon_MinutesTimer = Get_Moon_Information()

		#Region "Symbol"
		Try
			' The generated icon is used only when the phase-symbol setting is on and the age lies
			' inside this bound; otherwise the default icon is restored.
			If App_Json_Config_Manager.Current.Settings_Program_Symbol_as_MoonPhases AndAlso moon_MinutesTimer.AgeTotalDays > -1 AndAlso moon_MinutesTimer.AgeTotalDays < 721 Then
				' TryCast gives Nothing for a resource that is not a Bitmap, which leads to the
				' default icon below.
				Dim moonBmp = TryCast(CreateMoonWallpaper.GetMoonImageResource_ByMoonAge_720(moon_MinutesTimer.AgeTotalDays), Bitmap)
				If moonBmp IsNot Nothing Then
					Dim finalIcon As Icon = Nothing
					' Brightness is adjusted before rotation, and both intermediate bitmaps are
					' disposed by their Using blocks once the icon has been cloned out of them.
					Using adjustedBmp = AdjustBrightnessAndShadow(moonBmp, App_Json_Config_Manager.Current.Settings_Program_Symbol_Brightness, App_Json_Config_Manager.Current.Settings_Program_Symbol_Shadow)
						Using rotatedBmp = RotateBitmap(adjustedBmp, moon_MinutesTimer.Rotation)
							Dim hIcon As IntPtr = IntPtr.Zero 'set default
							Try
								hIcon = rotatedBmp.GetHicon() 'Icon.FromHandle(hIcon) Is unsafe, because the final icon object contains a 
								'reference to hIcon and even after DestroyIcon(hIcon), the final icon object contains a reference that makes it un-releasable and it is likely to cause application crash.
								finalIcon = DirectCast(Icon.FromHandle(hIcon).Clone(), Icon)
							Finally
								' Runs even when FromHandle or Clone throws, so the GDI handle
								' from GetHicon is released on every path after it was obtained.
								If hIcon <> IntPtr.Zero Then
									DestroyIcon(hIcon)  ' Free the handle explicitly
								End If
							End Try
						End Using
					End Using
					If finalIcon IsNot Nothing Then
						SetMoonPhaseIcon(finalIcon)
						MainInstance.Icn_Mondbild_InfoBereichSymbol.Text = String.Format(My.Resources.Moon_Symbol_Info, moon_MinutesTimer.PhaseNameShort, GetTimeToNextMoonPhase(moon_MinutesTimer.AgeTotalDays, False))
					Else
						SetDefaultApplicationIcon()
					End If
				Else
					SetDefaultApplicationIcon()
				End If
			Else
				SetDefaultApplicationIcon()
			End If
		Catch ex As Exception
			' Any failure in the icon pipeline only falls back to the default icon; the text
			' updates below still run.
			SetDefaultApplicationIcon()
		End Try

		#End Region

		Dim sunAufgangUtc, sunUntergangUtc As Date?
		Dim sunAufgangLokal, sunUntergangLokal As Date?
		Dim sunriseText As String = ""
		Dim sunsetText As String = ""
		' Date.Today is the local date, so the rise and set filter in BerechneAufUntergang
		' compares against the user's calendar day.
		BerechneSonnenAufUntergang(Date.Today, sunAufgangUtc, sunUntergangUtc, sunAufgangLokal, sunUntergangLokal)
		If sunAufgangLokal IsNot Nothing Then
			' For "en" the 12-hour pattern with AM/PM is used, and every other language gets
			' 24-hour time.
			If String.Equals(App_Json_Config_Manager.Current.Settings_GUI_Language, "en", StringComparison.OrdinalIgnoreCase) Then
				sunriseText = sunAufgangLokal.Value.ToString("hh:mm tt")
			Else
				sunriseText = sunAufgangLokal.Value.ToString("HH:mm")
			End If
		Else
			sunriseText = "--:--"
		End If
		If sunUntergangLokal IsNot Nothing Then
			If String.Equals(App_Json_Config_Manager.Current.Settings_GUI_Language, "en", StringComparison.OrdinalIgnoreCase) Then
				sunsetText = sunUntergangLokal.Value.ToString("hh:mm tt")
			Else
				sunsetText = sunUntergangLokal.Value.ToString("HH:mm")
			End If
		Else
			sunsetText = "--:--"
		End If

		Dim moonAufgangUtc, moonUntergangUtc As Date?
		Dim moonAufgangLokal, moonUntergangLokal As Date?
		Dim moonriseText As String = ""
		Dim moonsetText As String = ""
		' Moonrise or moonset is often missing on a given local day, which shows as "--:--".
		BerechneMondAufUntergang(Date.Today, moonAufgangUtc, moonUntergangUtc, moonAufgangLokal, moonUntergangLokal)
		If moonAufgangLokal IsNot Nothing Then
			If String.Equals(App_Json_Config_Manager.Current.Settings_GUI_Language, "en", StringComparison.OrdinalIgnoreCase) Then
				moonriseText = moonAufgangLokal.Value.ToString("hh:mm tt")
			Else
				moonriseText = moonAufgangLokal.Value.ToString("HH:mm")
			End If
		Else
			moonriseText = "--:--"
		End If
		If moonUntergangLokal IsNot Nothing Then
			If String.Equals(App_Json_Config_Manager.Current.Settings_GUI_Language, "en", StringComparison.OrdinalIgnoreCase) Then
				moonsetText = moonUntergangLokal.Value.ToString("hh:mm tt")
			Else
				moonsetText = moonUntergangLokal.Value.ToString("HH:mm")
			End If
		Else
			moonsetText = "--:--"
		End If

		Dim heute As Date = Date.Today
		Dim formattedDate As String
		' The short date pattern comes from an explicit culture, so it does not follow the
		' machine's regional settings.
		If String.Equals(App_Json_Config_Manager.Current.Settings_GUI_Language, "en", StringComparison.OrdinalIgnoreCase) Then
			formattedDate = heute.ToString("d", New System.Globalization.CultureInfo("en-US"))
		Else
			formattedDate = heute.ToString("d", New System.Globalization.CultureInfo("de-DE"))
		End If


		' The argument order must match the placeholders in the Moon_Status resource, running from
		' waxing/waning first to moonset last.
		MainInstance.Txb_Moon_Information.Text = String.Format(My.Resources.Moon_Status, moon_MinutesTimer.WaxingWaning, moon_MinutesTimer.PhaseName, Math.Round(moon_MinutesTimer.AgeDays, 2).ToString.Replace(".", ","),
		  Math.Round(moon_MinutesTimer.AgeHours, 2).ToString(), Math.Round(moon_MinutesTimer.AgeMinutes, 2).ToString(),
		  GetTimeToNextMoonPhase(moon_MinutesTimer.AgeTotalDays, True), Math.Round(moon_MinutesTimer.Angle, 2).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ","), moon_MinutesTimer.Rotation.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ","),
		  Math.Round(moon_MinutesTimer.Illumination, 2).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ","), Math.Round(moon_MinutesTimer.IlluminationPercent, 2).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ","), formattedDate,
		  sunriseText, sunsetText,
		  moonriseText, moonsetText)

		' Recomputes the angle from a fresh clock read rather than using moon_MinutesTimer.Angle,
		' so the index is "000"-padded, e.g. 45.3° → 91 → "091".
		Dim nearest As Integer = GetNearestImageAngle_720(CalculateMoonAngle)
		MainInstance.Txb_Current_Moon_Resource_Name.Text = My.Resources.Txb_Current_Moon_Resource_Name & ": " & nearest.ToString("000")
		MainInstance.Txb_Current_Moon_Rotation_Angle.Text = My.Resources.Chb_Moon_Rotation & ": " & moon_MinutesTimer.Rotation.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ",") & "°"
	End Sub
#End Region

#Region "SetMoonPhaseIcon - Sub"
	''' <summary>
	''' The new icon is assigned to the tray and the form before the previous generated icon is
	''' disposed, so the UI never holds a disposed icon; afterwards this module owns the new one.
	''' </summary>
	Private Sub SetMoonPhaseIcon(newIcon As Icon)
		' Save old icon for disposal
		Dim oldTnIcon = _lastGeneratedMoonIcon
		' Set the new icon to UI and form
		MainInstance.Icn_Mondbild_InfoBereichSymbol.Icon = newIcon
		MainInstance.Icon = newIcon
		' Track the current generated icon
		_lastGeneratedMoonIcon = newIcon
		' Dispose of the old generated icon immediately to avoid memory leak
		If oldTnIcon IsNot Nothing Then
			oldTnIcon.Dispose()
		End If
	End Sub
#End Region

#Region "SetDefaultApplicationIcon - Sub"
	''' <summary>
	''' The resource icon is not tracked in _lastGeneratedMoonIcon, so it is never disposed here;
	''' only a previously generated icon is.
	''' </summary>
	Private Sub SetDefaultApplicationIcon()
		' Save old icon for disposal
		Dim oldTnIcon = _lastGeneratedMoonIcon
		' Restore default app icon
		MainInstance.Icn_Mondbild_InfoBereichSymbol.Icon = My.Resources.Real_Moon_Phases_Wallpapers
		MainInstance.Icon = My.Resources.Real_Moon_Phases_Wallpapers
		MainInstance.Icn_Mondbild_InfoBereichSymbol.Text = Form_Title
		' Clear the tracked moon icon
		_lastGeneratedMoonIcon = Nothing
		' Dispose the previous generated icon, if it exists
		If oldTnIcon IsNot Nothing Then
			oldTnIcon.Dispose()
		End If
	End Sub
#End Region

#Region "RotateBitmap - Function"
	''' <summary>
	''' Rotates around the centre onto a canvas of the same size, so corners that turn outside it
	''' are clipped. GDI+ RotateTransform turns positive angles clockwise. The caller owns the
	''' returned bitmap, and on failure it is disposed and the exception is rethrown.
	''' </summary>
	Private Function RotateBitmap(src As Bitmap, angle As Single) As Bitmap
		'erster Versuch, Qualität der Bitmap noch zu erhalten, geht aber verloren bei Icon Transformation
		Dim bmp As New Bitmap(src.Width, src.Height)
		Try
			'DPI-Auflösung kopieren
			If src.HorizontalResolution > 0 AndAlso src.VerticalResolution > 0 Then
				bmp.SetResolution(src.HorizontalResolution, src.VerticalResolution)
			End If
			Using g As Graphics = Graphics.FromImage(bmp)
				g.Clear(Color.Transparent)
				g.TranslateTransform(src.Width / 2, src.Height / 2)
				g.RotateTransform(angle)
				g.TranslateTransform(-src.Width / 2, -src.Height / 2)
				g.DrawImage(src, 0, 0)
			End Using
			Return bmp
		Catch
			bmp.Dispose()
			Throw
		End Try
	End Function
#End Region

#Region "AdjustBrightnessAndShadow - Function"
	''' <summary>
	''' Adds brightness minus shadow to each RGB channel while keeping alpha, e.g. brightness 40,
	''' shadow 10 and R 240 → 270, clamped to 255. The GetPixel/SetPixel loop runs once per pixel,
	''' and the caller owns the new bitmap.
	''' </summary>
	Private Function AdjustBrightnessAndShadow(sourceBmp As Bitmap, brightness As Integer, shadow As Integer) As Bitmap
		Dim adjustedBmp As New Bitmap(sourceBmp.Width, sourceBmp.Height)
		'Clamp Helligkeit (0–255)
		brightness = Math.Max(0, Math.Min(255, brightness))
		'Clamp Dunkelheit (0–255)
		shadow = Math.Max(0, Math.Min(255, shadow))
		For x As Integer = 0 To sourceBmp.Width - 1
			For y As Integer = 0 To sourceBmp.Height - 1
				Dim origColor As Color = sourceBmp.GetPixel(x, y)
				Dim newR As Integer = origColor.R + brightness - shadow
				Dim newG As Integer = origColor.G + brightness - shadow
				Dim newB As Integer = origColor.B + brightness - shadow
				'Begrenze auf 0–255
				newR = Math.Max(0, Math.Min(255, newR))
				newG = Math.Max(0, Math.Min(255, newG))
				newB = Math.Max(0, Math.Min(255, newB))
				adjustedBmp.SetPixel(x, y, Color.FromArgb(origColor.A, newR, newG, newB))
			Next
		Next
		Return adjustedBmp
	End Function
#End Region

#Region "GetTimeToNextMoonPhase - Function"
	''' <summary>
	''' Picks whichever of the next new moon or full moon is nearer and formats its remaining time.
	''' For example, age 10 gives 19.53 days to new and 4.765 days to full, so full moon in 4 d 18 h
	''' 22 min. Ties go to full moon, and nextString decides whether Moon_Next or an empty string
	''' fills placeholder {0}.
	''' </summary>
	Public Function GetTimeToNextMoonPhase(moonAge As Double, nextString As Boolean) As String
		Dim Moon_Next_New_Moon As String = My.Resources.Moon_Next_New_Moon
		Dim Moon_Next_Full_Moon As String = My.Resources.Moon_Next_Full_Moon
		Dim Moon_Next As String = My.Resources.Moon_Next
		Const mondzyklus As Double = 29.530588 'Mondzyklus
		Dim daysToNewMoon As Double = mondzyklus - moonAge
		Dim daysToFullMoon As Double
		' Past half a cycle the next full moon lies in the following cycle, so a whole cycle is
		' added, e.g. age 20 → 29.53 − 20 + 14.77 = 24.30 days.
		If moonAge <= (mondzyklus / 2) Then
			daysToFullMoon = (mondzyklus / 2) - moonAge
		Else
			daysToFullMoon = mondzyklus - moonAge + (mondzyklus / 2)
		End If
		If daysToNewMoon < daysToFullMoon Then
			Dim remaining = TimeSpan.FromDays(daysToNewMoon)
			If nextString = True Then
				GetTimeToNextMoonPhase = String.Format(Moon_Next_New_Moon, Moon_Next, remaining.Days, remaining.Hours, remaining.Minutes)
			Else
				GetTimeToNextMoonPhase = String.Format(Moon_Next_New_Moon, "", remaining.Days, remaining.Hours, remaining.Minutes)
			End If
		Else
			Dim remaining = TimeSpan.FromDays(daysToFullMoon)
			If nextString = True Then
				GetTimeToNextMoonPhase = String.Format(Moon_Next_Full_Moon, Moon_Next, remaining.Days, remaining.Hours, remaining.Minutes)
			Else
				GetTimeToNextMoonPhase = String.Format(Moon_Next_Full_Moon, "", remaining.Days, remaining.Hours, remaining.Minutes)
			End If
		End If
	End Function
#End Region

#Region "Check_Current_Moon_Image_Changes - Function"
	''' <summary>
	''' Reports a change when the nearest image index differs from the stored index or the rotations
	''' differ after rounding to whole degrees, and on a change it stores both new values. For the
	''' "Minutes_Timer" source the log text stays the literal "Unchanged" in both branches.
	''' </summary>
	Public Function Check_Current_Moon_Image_Changes(source As String) As Boolean
		Dim current_moonImageIndex As Integer = GetNearestImageAngle_720(CalculateMoonAngle())
		Dim logfile_text As String = "Unchanged"
		Dim imageChanged As Boolean = False
		' Math.Round uses ties-to-even, so 123.4 and 123.6 compare as 123 and 124 and count as a
		' change, while 123.4 and 123.5 both round to 123.
		If current_moonImageIndex <> App_Json_Config_Manager.Current.Current_Moon_Image_File_Index OrElse
		 Math.Round(App_Json_Config_Manager.Current.Compare_Last_MoonImage_Moon_Rotation, 0) <> Math.Round(Current_Moon_Information.Rotation, 0) Then
			If source <> "Minutes_Timer" Then logfile_text = Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Created_Moon_Image_Changed, "Moon_" & current_moonImageIndex.ToString("000"), Math.Round(Current_Moon_Information.Rotation, 0).ToString)
			App_Json_Config_Manager.Current.Current_Moon_Image_File_Index = current_moonImageIndex
			App_Json_Config_Manager.Current.Compare_Last_MoonImage_Moon_Rotation = Current_Moon_Information.Rotation
			imageChanged = True
		Else
			If source <> "Minutes_Timer" Then logfile_text = Now & " - " & source & ": " & String.Format(My.Resources.Log_File_Created_Moon_Image_Unchanged, "Moon_" & current_moonImageIndex.ToString("000"), Math.Round(Current_Moon_Information.Rotation, 0).ToString)
		End If
		' LogZeile is set before Append_Application_LogZeile is called.
		LogZeile = logfile_text
		Append_Application_LogZeile()
		Return imageChanged
	End Function
#End Region

#Region "CalculateMoonAngle - Function"
	''' <summary>
	''' Maps the time since ReferenceNewMoon onto the cycle, e.g. 14.765 days into a cycle gives
	''' 180°. Times before the reference give a negative Mod result, which is shifted up by one
	''' month.
	''' </summary>
	Public Function CalculateMoonAngle() As Double
		Dim now As Date = Date.UtcNow
		'Mondzyklus: 29.530588853 Tage
		Dim daysSinceReference As Double = (now - ReferenceNewMoon).TotalDays
		'Mondalter in Tagen innerhalb des aktuellen Mondzyklus
		Dim age As Double = daysSinceReference Mod SynodicMonth
		If age < 0 Then age += SynodicMonth
		'Phase als Winkel: 0° = Neumond, 360° = Neumond
		Return (age / SynodicMonth) * 360.0
	End Function
#End Region

#Region "GetNearestImageAngle_60 - Function"
	''' <summary>
	''' Snaps to the nearest multiple of 6° (60 images). Math.Round ties to even, so 357 → 59.5 → 60
	''' → 360, which wraps to 0.
	''' </summary>
	Public Function GetNearestImageAngle_60(angle As Double) As Integer
		Dim imageAngle As Integer = Math.Round(angle / 6) * 6
		If imageAngle >= 360 Then imageAngle = 0
		Return imageAngle
	End Function
#End Region

#Region "GetNearestImageAngle_720 - Function"
	''' <summary>
	''' Implicit Double-to-Integer conversion rounds to nearest rather than truncating, so 359.8 →
	''' 719.6 → 720, which wraps to 0.
	''' </summary>
	Public Function GetNearestImageAngle_720(angle As Double) As Integer
		Dim imageAngle As Integer = (angle * 2)
		If imageAngle >= 720 Then imageAngle = 0
		Return imageAngle
	End Function
#End Region

End Module
