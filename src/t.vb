Imports Microsoft.Win32

''' <summary>
''' The 30-day trial: keeps the first use and the click count in the registry and gives the days left.
''' </summary>
Public Module t
    ''' <summary>Days left of the trial, as the last InregClickuri found them; 0 or less when over.</summary>
    Public lZileramase As Long

    Private Const m_sKey As String = "Software\BatchPrintSW"
    Private Const m_iTrialDays As Integer = 30

    ''' <summary>
    ''' Counts one more click, stores the first use on the first call, and sets lZileramase to the
    ''' days left of the trial. A first use that cannot be read counts as an ended trial.
    ''' </summary>
    Public Sub InregClickuri()
        Using oKey As RegistryKey = Registry.CurrentUser.CreateSubKey(m_sKey)
            If oKey.GetValue("FirstUse") Is Nothing Then oKey.SetValue("FirstUse", Today.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
            oKey.SetValue("Clicks", CInt(oKey.GetValue("Clicks", 0)) + 1)

            Dim dFirstUse As Date
            If Date.TryParseExact(CStr(oKey.GetValue("FirstUse")), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dFirstUse) Then
                lZileramase = m_iTrialDays - (Today - dFirstUse).Days
            Else
                lZileramase = 0
            End If
        End Using
    End Sub
End Module
