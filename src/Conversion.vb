' Converts between strings and the primitive and date values handled by the JSON serializer,
' returning a fixed fallback instead of throwing on empty, Nothing or unparsable text. Narrower
' integer targets parse through Int64 and clamp to their own range, and floating targets parse
' through Double. Each To method stands alone with no shared state. FromDate writes ISO 8601 text
' with the local UTC offset, and ToDate reads that layout back along with a few looser variants.
Imports System.Globalization
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Math

''' <summary>The Json type conversion class. Internal implementations to convert from and to string.</summary>
Friend NotInheritable Class Conversion

    ''' <summary>
    ''' Only shared members exist, so the private constructor keeps instances from being created.
    ''' </summary>
    Private Sub New()
    End Sub

    ' ===== TO STRING =====
    ''' <summary>ISO8601 Date format [yyyy-MM-ddTHH:mm:ss.fff+hh:mm]</summary>
    <EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Const ISO8601DateFormat As String = "{0:yyyy-MM-ddTHH:mm:ss.fff}{1:+00;-00}:{2:00}"

    ' ===== TO TYPE =====

    <DebuggerStepThrough()> _
    Public Shared Function ToBoolean(value As String) As Boolean
        ' Numeric text is true when nonzero, so "0" gives False and "-1" or "0.5" give True.
        ' Non-numeric text is True only for "true" in any letter case. Double.TryParse here
        ' follows the current culture's number format.
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return False
        Dim mDouble As Double
        If Not (Double.TryParse(value, mDouble)) Then
            If (String.Equals(value, Boolean.TrueString, StringComparison.OrdinalIgnoreCase)) Then
                Return True
            End If
            Return False
        End If
        Return (mDouble <> 0)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToByte(value As String) As Byte
        ' The narrower integer converters share this pattern: parse as Int64, then clamp to the
        ' target range. So "300" gives 255, "-7" gives 0, and "12.5" or "abc" give 0.
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mLong As Int64
        If Not (Long.TryParse(value, mLong)) Then Return 0
        If (mLong < Byte.MinValue) Then Return Byte.MinValue
        If (mLong > Byte.MaxValue) Then Return Byte.MaxValue
        Return CType(mLong, Byte)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToUInt16(value As String) As UInt16
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mLong As Int64
        If Not (Long.TryParse(value, mLong)) Then Return 0
        If (mLong < UInt16.MinValue) Then Return UInt16.MinValue
        If (mLong > UInt16.MaxValue) Then Return UInt16.MaxValue
        Return CType(mLong, UInt16)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToUInt32(value As String) As UInt32
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mLong As Int64
        If Not (Long.TryParse(value, mLong)) Then Return 0
        If (mLong < UInt32.MinValue) Then Return UInt32.MinValue
        If (mLong > UInt32.MaxValue) Then Return UInt32.MaxValue
        Return CType(mLong, UInt32)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToUInt64(value As String) As UInt64
        ' Parsed straight as UInt64 since its range exceeds Int64, so no clamping happens: "-1" or
        ' text past UInt64.MaxValue fails the parse and gives 0.
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mLong As UInt64
        If Not (UInt64.TryParse(value, mLong)) Then Return 0
        Return mLong
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToShort(value As String) As Int16
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mLong As Int64
        If Not (Long.TryParse(value, mLong)) Then Return 0
        If (mLong < Int16.MinValue) Then Return Int16.MinValue
        If (mLong > Int16.MaxValue) Then Return Int16.MaxValue
        Return CType(mLong, Int16)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToInteger(value As String) As Int32
        ' Clamping works only inside the Int64 range: "3000000000" gives Int32.MaxValue, but
        ' "99999999999999999999" fails Long.TryParse and gives 0.
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mLong As Int64
        If Not (Long.TryParse(value, mLong)) Then Return 0
        If (mLong < Int32.MinValue) Then Return Int32.MinValue
        If (mLong > Int32.MaxValue) Then Return Int32.MaxValue
        Return CType(mLong, Int32)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToLong(value As String) As Int64
        ' Text outside the Int64 range fails the parse and gives 0 rather than a bound.
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mLong As Int64
        If Not (Long.TryParse(value, mLong)) Then Return 0
        Return mLong
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToSingle(value As String) As Single
        ' Out-of-range doubles clamp to the Single bounds, so "1e39" gives Single.MaxValue.
        ' In-range values are rounded to single precision by the cast.
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mDouble As Double
        If Not (Double.TryParse(value, mDouble)) Then Return 0
        If (mDouble < Single.MinValue) Then Return Single.MinValue
        If (mDouble > Single.MaxValue) Then Return Single.MaxValue
        Return CType(mDouble, Single)
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function ToDouble(value As String) As Double
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then Return 0
        Dim mDouble As Double
        If Not (Double.TryParse(value, mDouble)) Then Return 0
        Return mDouble
    End Function

    <DebuggerStepThrough()> _
    Public Shared Function FromDate(value As DateTime) As String
        ' The offset is the difference from the UTC form of the same instant. A Utc value gives 0,
        ' while Local and Unspecified values are treated as local time, for example 330 minutes at
        ' UTC+05:30.
        Dim tOffsetMinutes As Int32 = CInt(value.Subtract(value.ToUniversalTime).TotalMinutes)
        Dim tH As Int32 = tOffsetMinutes \ 60
        ' Integer division truncates toward zero and the minutes are made positive, so -210
        ' minutes gives hour -3 and minute 30, written -03:30.
        Dim tM As Int32 = Math.Abs(tOffsetMinutes Mod 60)
        Return String.Format(CultureInfo.InvariantCulture, Conversion.ISO8601DateFormat, value, tH, tM)
    End Function

    Private Shared DefaultDate As Date = New DateTime(2000, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)
    ''' <summary>
    ''' Tried in order. The first matches FromDate output, and the rest accept no milliseconds, no
    ''' offset, or a space instead of T with a spaced offset.
    ''' </summary>
    Private Shared ParseFormats As String() = New String() {"yyyy-MM-ddTHH:mm:ss.fffzzz", "yyyy-MM-ddTHH:mm:sszzz", "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff zzz", "yyyy-MM-dd HH:mm:ss zzz", "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss"}

    <DebuggerStepThrough()> _
    Public Shared Function ToDate(value As String) As DateTime
        Dim tD As Date
        ' Nothing or unmatched text yields DefaultDate. With DateTimeStyles.None, text carrying an
        ' offset comes back converted to local time, while text without one comes back with Kind
        ' Unspecified.
        If Not (DateTime.TryParseExact(value, ParseFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, tD)) Then Return Conversion.DefaultDate
        Return tD
    End Function

End Class
