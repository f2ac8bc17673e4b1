' Turns a UTC timestamp into the server's local time zone and formats it with the current
' culture's short-date pattern.
Imports Intelledox.Common.Web
Imports Intelledox.Controller

Public Class DateHelper
  Public Shared Function FormatLocalDate(ByVal value As DateTime) As String
    Return String.Format(Globalization.CultureInfo.CurrentCulture, "{0:d}",
      TimeZoneInfo.ConvertTimeFromUtc(value,
      TimeZoneInfo.FindSystemTimeZoneById(TimeZoneInfo.Local.Id)))
  End Function
End Class
