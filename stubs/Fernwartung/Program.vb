' Stand-in for the remote-support program; it only records that it was started.
' Each run appends "<timestamp> Fernwartung gestartet" to fernwartung.log in the folder
' of this exe and exits with code 0.

Imports System
Imports System.Globalization
Imports System.IO

Module Program

    Function Main() As Integer
        Dim logFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fernwartung.log")
        Dim stamp As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        File.AppendAllText(logFile, stamp & " Fernwartung gestartet" & Environment.NewLine)
        Return 0
    End Function

End Module
