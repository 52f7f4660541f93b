' Shared helpers for a timer application: reading the machine's hardware UUID through WMI,
' converting between Boolean, integer and Y/N flags, matching text against filter rules kept in
' the current user's registry, and formatting a count of seconds as hours and minutes. The
' functions share no state and need no call order.
Imports Microsoft.Win32
Imports System.Management

Public Class QBTimerClass
    Public Shared Function GetMotherboardUUID() As String
        ' Stays empty if the query returns no rows or throws, so callers get "" rather than an
        ' exception.
        Dim retUUID As String = ""
        Try
            ' Create a ManagementScope object
            Dim scope As ManagementScope = New ManagementScope("\\.\root\cimv2")
            scope.Connect()
            ' Create a query for the system product UUID
            Dim query As SelectQuery = New SelectQuery("SELECT UUID FROM Win32_ComputerSystemProduct")
            ' Create a searcher for the query
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(scope, query)
            ' Get the data being returned
            For Each obj As ManagementObject In search.Get()
                retUUID = obj("UUID").ToString()
                ' Only the first returned product row is used.
                Exit For
            Next
        Catch ex As Exception
            ' The error is shown to the user and then swallowed, and the function returns whatever
            ' was set before the failure.
            MessageBox.Show("GetMotherboardUUID Error: " & ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return retUUID

    End Function
    Public Shared Function BoolToInt(theBool As Boolean) As Integer
        If theBool = True Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Shared Function IntToYN(theInt As Integer) As String
        ' Any nonzero value, negatives included, maps to "Y".
        If theInt = 0 Then
            Return "N"
        End If

        Return "Y"
    End Function
    Public Shared Function CheckTextAgainstFilters(strTable As String, strCheckText As String) As Boolean
        ' The key is created if absent, so on a first run there is no Filters value and the
        ' function returns False.
        Dim regKey As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey("Software\QBTimer", True)
        If (regKey Is Nothing) Then
            regKey = Registry.CurrentUser.CreateSubKey("Software\QBTimer")
        End If

        ' Filters are "table~text" pairs joined by "|". For example, "Tasks~lunch|Notes~test"
        ' matches table "Tasks" with text "Lunch break".
        Dim strFilters As String = regKey.GetValue("Filters", "")
        Dim strArr() As String = Split(strFilters, "|")
        If UBound(strArr) > -1 Then
            For index As Integer = LBound(strArr) To UBound(strArr)
                Dim strParts() As String = Split(strArr(index), "~")
                ' Entries without a "~" are skipped, and the text match ignores case.
                If UBound(strParts) > 0 Then
                    If strParts(0) = strTable And InStr(strCheckText.ToLower, strParts(1).ToLower, CompareMethod.Text) > 0 Then
                        Return True
                    End If
                End If
            Next
        End If

        Return False

    End Function
    Public Shared Function ToFormattedHour(seconds As Long, includeSeconds As Boolean) As String
        'First get hours
        Dim hours As Long = seconds \ 3600
        seconds = seconds Mod 3600
        Dim minutes As Long = seconds \ 60
        seconds = seconds Mod 60
        Dim strHours As String

        Dim strMinutes As String
        Dim strSeconds As String = seconds.ToString
        strMinutes = minutes.ToString
        strHours = hours.ToString
        If Len(strSeconds) = 1 Then
            strSeconds = "0" + strSeconds
        End If
        If Len(strMinutes) = 1 Then
            strMinutes = "0" + strMinutes
        End If
        ' Hours are padded to at least two digits and never cut, so 100 hours prints as "100".
        If Len(strHours) = 1 Then
            strHours = "0" + strHours
        End If
        If includeSeconds Then
            Return String.Format("{0}:{1} ({2})", strHours, strMinutes, strSeconds)
        End If

        Return String.Format("{0}:{1}", strHours, strMinutes)

    End Function

End Class
