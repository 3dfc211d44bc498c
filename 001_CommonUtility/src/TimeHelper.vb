''' <summary>
''' Splits durations into day, hour, minute and second parts and turns them into zero-padded clock
''' strings. Each routine finds the largest unit by integer division, finds the next unit from the
''' remainder with Mod, and gets seconds by subtracting what was already counted. The formatting
''' functions differ in whether days are split off, in the separator after a day count, and in
''' returning an empty string for negative totals. No state is shared between calls.
''' </summary>
Public Module TimeHelper
	Public Sub MillisecondToHourMinSec (millisecond As Long, ByRef hour As Long, ByRef minute As Long, ByRef second As Long)
		' Regular division gives a Double, which is rounded to the nearest whole second (ties to
		' even) when stored in a Long, so 1500 ms becomes 2 s. For example, 3725000 ms gives 3725
		' s, which splits into 1 h, 2 min and 5 s.
		Dim totalSeconds As Long = millisecond / 1000
		hour = totalSeconds\3600
		minute = (totalSeconds Mod 3600)\60
		second = totalSeconds - (hour * (3600)) - (minute * (60))
	End Sub

	Public Function SecondToFormattedTime (totoalSeconds As Long) As String
		Dim formattedTime As String
		Dim numberOfDay As Long
		Dim numberOfHour As Long
		Dim numberOfMinute As Long
		Dim numberOfSecond As Long
		Dim isNegative As Boolean
		isNegative = totoalSeconds < 0

		If True Then
			' The \ operator truncates toward zero, so a negative total gives a zero or negative
			' day count and leaves a remainder that is zero or negative. Every negative input
			' therefore skips the day and hour branches and reaches the empty-string branch. For
			' example, 90061 s gives 1 day with 3661 s left.
			numberOfDay = totoalSeconds\(86400)
			totoalSeconds = totoalSeconds - (86400 * numberOfDay)
		End If
		If True Then
			numberOfHour = totoalSeconds\(3600)
		End If
		If True Then
			numberOfMinute = (totoalSeconds Mod 3600)\(60)
		End If
		If True Then
			numberOfSecond = totoalSeconds - (numberOfHour * (3600)) - (numberOfMinute * (60))
		End If
		' The branches pick the widest non-zero unit: 90061 gives "01D 01:01:01", 3661 gives
		' "01:01:01", and 61 gives "00:01:01".
		If numberOfDay > 0 Then
			formattedTime = String.Format("{0:D2}D {1:D2}:{2:D2}:{3:D2}", numberOfDay,numberOfHour,numberOfMinute,numberOfSecond)
		Else If numberOfHour > 0 Then
			formattedTime = String.Format("{0:D2}:{1:D2}:{2:D2}", numberOfHour,numberOfMinute,numberOfSecond)
		Else If isNegative Then
			formattedTime = ""	'no display when it's negative result
		Else
			formattedTime = String.Format("00:{0:D2}:{1:D2}", numberOfMinute,numberOfSecond)
		End If

		Return formattedTime
	End Function

	Public Function SecondToFormattedTimeNoDay (totoalSeconds As Long) As String
		Dim formattedTime As String
		Dim numberOfDay As Long
		Dim numberOfHour As Long
		Dim numberOfMinute As Long
		Dim numberOfSecond As Long
		Dim isNegative As Boolean
		Dim needDay As Boolean
		isNegative = totoalSeconds < 0
		needDay = numberOfDay > 0

		If True Then
			' Days are never taken out here, so the hour count can pass 23: 90061 s gives
			' "25:01:01".
			numberOfHour = totoalSeconds\(3600)
		End If
		If True Then
			numberOfMinute = (totoalSeconds Mod 3600)\(60)
		End If
		If True Then
			numberOfSecond = totoalSeconds - (numberOfHour * (3600)) - (numberOfMinute * (60))
		End If
		If needDay Then
			formattedTime = String.Format("{0:D2}|{1:D2}|{2:D2}|{3:D2}", numberOfDay,numberOfHour,numberOfMinute,numberOfSecond)
		Else
			If isNegative Then
				formattedTime = ""	'no display when it's negative result
			Else
				formattedTime = String.Format("{0:D2}:{1:D2}:{2:D2}", numberOfHour,numberOfMinute,numberOfSecond)
			End If

		End If
		Return formattedTime
	End Function

	Public Function SecondToShortFormattedTime (totoalSeconds As Long) As String
		Dim formattedTime As String
		Dim numberOfDay As Long
		Dim numberOfHour As Long
		Dim numberOfMinute As Long
		Dim numberOfSecond As Long
		Dim isNegative As Boolean
		Dim needDay As Boolean
		Dim needHour As Boolean
		isNegative = totoalSeconds < 0
		If True Then
			numberOfDay = totoalSeconds\(86400)
			totoalSeconds = totoalSeconds - (86400 * numberOfDay)
		End If
		If True Then
			numberOfHour = totoalSeconds\(3600)
		End If
		If True Then
			numberOfMinute = (totoalSeconds Mod 3600)\(60)
		End If
		If True Then
			numberOfSecond = totoalSeconds - (numberOfHour * (3600)) - (numberOfMinute * (60))
		End If
		needDay = numberOfDay > 0
		needHour = numberOfHour > 0
		' The split is the same as in SecondToFormattedTime, but "|" follows the day count instead
		' of "D ", so 90061 gives "01|01:01:01".
		If needDay Then
			formattedTime = String.Format("{0:D2}|{1:D2}:{2:D2}:{3:D2}", numberOfDay,numberOfHour,numberOfMinute,numberOfSecond)
		Else If needHour Then
			formattedTime = String.Format("{0:D2}:{1:D2}:{2:D2}", numberOfHour,numberOfMinute,numberOfSecond)
		Else If isNegative Then
			formattedTime = ""	'no display when it's negative result
		Else
			formattedTime = String.Format("00:{0:D2}:{1:D2}", numberOfMinute,numberOfSecond)
		End If

		Return formattedTime
	End Function

	Public Function returnFullTimes(theSecond as Integer) as String
		Dim hour As Integer
		Dim minute As Integer
		Dim second As Integer
		hour = 0
		minute = 0
		second = 0
		' Math.Floor works on the Double result of /, and the value is stored back into an
		' Integer. Hours have no upper limit, so 360000 s gives "100:00:00".
		If(theSecond >= 3600) Then
			hour = Math.Floor(theSecond / 3600)
		End If

		Dim numberOfMinuteString as String
		' This string holds the hour, padded to two digits by adding a leading "0". The next two
		' strings hold the minute and the second in the same way.
		If hour < 10 Then
			numberOfMinuteString = "0" & hour.ToString
		Else
			numberOfMinuteString = "" & hour
		End If

		If theSecond >= 60 Then
			minute = Math.Floor( (theSecond-(hour * 3600))/ 60)
			second = theSecond - (hour * 3600) - (minute * 60)
		Else
			minute = 0
			second = theSecond

		End If
		Dim numberOfSecondString as String
		If minute < 10 Then
			numberOfSecondString = "0" & minute.ToString
		Else
			numberOfSecondString = "" & minute
		End If

		Dim numberOfHourString as String
		If second < 10 Then
			numberOfHourString = "0" & second.ToString
		Else
			numberOfHourString = "" & second
		End If


		' For example, 3725 gives hour 1, minute 2 and second 5, and returns "01:02:05".
		return numberOfMinuteString & ":" & numberOfSecondString & ":" & numberOfHourString
	End Function
End Module
