Namespace Global.Growl_Notification

    Public Enum typeOfNotification_enum
        Information
        Warning
        [Error]
    End Enum

    ''' <summary>
    ''' Shows a notification to the user as a plain message box.
    ''' </summary>
    Public Class clsGrowl_Notification

        ''' <summary>
        ''' The call waits until the user closes the box; the title and message appear as given.
        ''' </summary>
        Public Sub ShowMessageBox(ByVal eType As typeOfNotification_enum, ByVal sMessage As String, ByVal oIcon As Object, ByVal bSticky As Boolean, ByVal oCallback As Object, ByVal sTitle As String)
            ' Information is the default, so any value besides Warning and Error, including one
            ' cast from outside the enum, gets the information icon.
            Dim eStyle As MsgBoxStyle = MsgBoxStyle.Information
            If eType = typeOfNotification_enum.Warning Then eStyle = MsgBoxStyle.Exclamation
            If eType = typeOfNotification_enum.Error Then eStyle = MsgBoxStyle.Critical
            MsgBox(sMessage, eStyle, sTitle)
        End Sub
    End Class
End Namespace
