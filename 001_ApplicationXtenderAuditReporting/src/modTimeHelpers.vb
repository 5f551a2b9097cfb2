' Converts the database's UTC time stamps to this machine's local time and back.
Module modTimeHelpers
    Public Function UTCtoLocal(ByVal UtcTime As Date) As Date
        Return DateTime.SpecifyKind(UtcTime, DateTimeKind.Utc).ToLocalTime()
    End Function

    Public Function LocalToUTC(ByVal LocalTime As Date) As Date
        Return DateTime.SpecifyKind(LocalTime, DateTimeKind.Local).ToUniversalTime()
    End Function
End Module
