Imports System.Net.NetworkInformation

''' <summary>
''' Kullanıcı kimliği oluşturmak için yardımcı metodlar
''' </summary>
Public Class UserIdentityHelper

    ''' <summary>
    ''' Basit kullanıcı kimliği (makine + kullanıcı adı)
    ''' Örnek: "PC001_MEHMET"
    ''' </summary>
    Public Shared Function GetSimpleUserIdentity() As String
        Try
            Dim machineName = CleanForIdentifier(Environment.MachineName)
            Dim userName = CleanForIdentifier(Environment.UserName)
            ' Cleaned names may contain "_", so splitting this identifier on "_" does not reliably
            ' separate its parts.
            Return $"{machineName}_{userName}"
        Catch ex As Exception
            Return "Bilinmeyenkullanıcı*Bilinmeyenmakine"
        End Try
    End Function

    ''' <summary>
    ''' Detaylı kullanıcı kimliği (en güvenli)
    ''' Örnek: "PC001_MEHMET_001122334455"
    ''' </summary>
    Public Shared Function GetDetailedUserIdentity() As String
        Try
            Dim machineName = CleanForIdentifier(Environment.MachineName)
            Dim userName = CleanForIdentifier(Environment.UserName)
            Dim macPart = GetFirstMacAddress()

            Return $"{machineName}_{userName}_{macPart}"
        Catch ex As Exception
            Dim machineName = CleanForIdentifier(Environment.MachineName)
            Dim userName = CleanForIdentifier(Environment.UserName)
            Return $"{machineName}_{userName}_BilinmeyenMAC"
        End Try
    End Function

    ''' <summary>
    ''' Firebase için özel formatlanmış kimlik
    ''' Örnek: "PC001-MEHMET-001122"
    ''' </summary>
    Public Shared Function GetFirebaseUserId() As String
        Try
            Dim machineName = CleanForIdentifier(Environment.MachineName)
            Dim userName = CleanForIdentifier(Environment.UserName)

            ' MAC'in ilk 6 hanesini al
            Dim macShort = GetFirstMacAddress().Substring(0, 6)

            ' "-" cannot appear in the cleaned names, so this format splits cleanly. For example,
            ' MAC "001122334455" gives "001122".
            Return $"{machineName}-{userName}-{macShort}"
        Catch ex As Exception
            Dim machineName = CleanForIdentifier(Environment.MachineName)
            Dim userName = CleanForIdentifier(Environment.UserName)
            ' This fallback drops the MAC segment, leaving only two parts.
            Return $"{machineName}-{userName}"
        End Try
    End Function

    ''' <summary>
    ''' Özel karakterleri temizle, tanımlayıcı için uygun hale getir
    ''' </summary>
    Private Shared Function CleanForIdentifier(input As String) As String
        ' Null or empty input becomes "Bilinmiyor", so no segment of an identifier is ever empty.
        If String.IsNullOrEmpty(input) Then Return "Bilinmiyor"

        ' Sadece harf, rakam ve alt tire bırak
        Dim cleaned = New String(input.Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c).ToArray())

        ' Input made only of removed characters, such as "-.", also becomes "Bilinmiyor".
        Return If(String.IsNullOrEmpty(cleaned), "Bilinmiyor", cleaned)
    End Function

    ''' <summary>
    ''' İlk MAC adresini al
    ''' </summary>
    Private Shared Function GetFirstMacAddress() As String
        Try
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                ' Only active Ethernet or Wi-Fi adapters count, taken in enumeration order, so the
                ' chosen adapter can change as adapters go up or down.
                If nic.OperationalStatus = OperationalStatus.Up AndAlso
               (nic.NetworkInterfaceType = NetworkInterfaceType.Ethernet OrElse
                nic.NetworkInterfaceType = NetworkInterfaceType.Wireless80211) Then

                    Dim mac = nic.GetPhysicalAddress().ToString()
                    If Not String.IsNullOrEmpty(mac) Then
                        Return mac.Replace(":", "")
                    End If
                End If
            Next
            ' Twelve zeros match a real MAC's length, so Substring(0, 6) still succeeds.
            Return "000000000000"
        Catch
            Return "000000000000"
        End Try
    End Function

End Class
