' Holds a late-bound COM connection to a SldWorks.Application server in m_swApp, and every
' Create/Get function writes that one field. Each pair targets one ProgID
' "SldWorks.Application.N". The Create function starts a new instance with CreateObject and then
' sets Visible. The Get function attaches to an instance already running through GetObject. Both
' report the outcome as a Boolean and turn any exception into False. The caller chooses which pair
' to try and in what order, and can use IsProcessRunning first to decide between attaching and
' creating.
Imports System.Runtime.InteropServices
Imports LogDataNet

Partial Public Class SW_LateBind

    ''' <summary>
    ''' Application object shared by every Create/Get function. It is typed Object, so calls such as
    ''' Visible are resolved at run time and need no interop reference. Each successful Create or
    ''' Get call replaces it. A call whose CreateObject or GetObject throws leaves the previous
    ''' value in place. It is Protected, so derived classes can reach it.
    ''' </summary>
    Protected m_swApp As Object
    Private m_swModelDoc As Object
    ''' <summary>
    ''' Exposes the Integer backing field as Object. The getter hands back a boxed Integer. The
    ''' setter converts whatever it is given to Integer at run time, so a Double 2.5 is stored as 2
    ''' (round half to even) and 3.5 as 4.
    ''' </summary>
    Public Property iMediaSizeIndex As Object
        Get
            Return m_iMediaSizeIndex
        End Get
        Set(value As Object)
            m_iMediaSizeIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Backing store for iMediaSizeIndex; it starts at 0 until the property is set.
    ''' </summary>
    Private m_iMediaSizeIndex As Integer
    Private sReadOnly As String
    ''' <summary>
    ''' Declared with upper bound 9, so it holds ten strings at indices 0 through 9.
    ''' </summary>
    Private ColName(9) As String
    Private FlatLevelBOM As Boolean
    Private TempName As String
    Private MasterPath As String
    Private oConfiguration As Object

    ''' <summary>
    ''' Counts the running processes whose name matches sProcessName. GetProcessesByName expects the
    ''' name without its ".exe" extension. The result is a count rather than a Boolean, so callers
    ''' test it against zero.
    ''' </summary>
    Public Function IsProcessRunning(sProcessName As String) As Integer
        ' UBound of an empty array is -1, so no match gives 0. Two matching processes give UBound
        ' 1 and a result of 2.
        Return UBound(Process.GetProcessesByName(sProcessName)) + 1
    End Function

#Region "Create and Get SolidWork"
    ''' <summary>
    ''' Starts a fresh server instance for the 2025 name and shows or hides it according to
    ''' AcVisiblity. Across every pair in this region, the ProgID suffix equals the year in the
    ''' function name minus 1992, so 2025 uses 33 and 2006 uses 14. Keep that relation when adding a
    ''' pair.
    ''' </summary>
    Private Function CreateSW_2025(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            ' CreateObject always launches a new server process rather than reusing a running one.
            ' If the ProgID is not registered, it throws and the function returns False.
            m_swApp = CreateObject("SldWorks.Application.33")
            ' This runs after m_swApp has been assigned. If setting Visible throws, the field
            ' already holds the new object even though the function returns False.
            m_swApp.Visible = AcVisiblity
            CreateSW_2025 = True
        Catch ex As Exception
            ' Any failure, whether creating the object or setting Visible, is reported only
            ' through this False. No exception escapes to the caller.
            CreateSW_2025 = False
        End Try
    End Function

    ''' <summary>
    ''' Attaches to an already running server registered under this ProgID. Unlike the Create
    ''' functions, it never touches Visible, so the instance keeps its current window state.
    ''' </summary>
    Private Function GetSW_2025(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            ' Because the path argument is omitted, GetObject looks up an active instance of the
            ' class rather than opening a file. It throws when none is running, which ends in
            ' False.
            m_swApp = GetObject(, "SldWorks.Application.33")
            GetSW_2025 = True
        Catch ex As Exception
            GetSW_2025 = False
        End Try
    End Function

    Private Function CreateSW_2024(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.32")
            m_swApp.Visible = AcVisiblity
            CreateSW_2024 = True
        Catch ex As Exception
            CreateSW_2024 = False
        End Try
    End Function

    ''' <summary>
    ''' Same attach pattern as GetSW_2025, using suffix 32.
    ''' </summary>
    Private Function GetSW_2024(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.32")
            GetSW_2024 = True
        Catch ex As Exception
            GetSW_2024 = False
        End Try
    End Function

    Private Function CreateSW_2023(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.31")
            m_swApp.Visible = AcVisiblity
            CreateSW_2023 = True
        Catch ex As Exception
            CreateSW_2023 = False
        End Try
    End Function

    Private Function GetSW_2023(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.31")
            GetSW_2023 = True
        Catch ex As Exception
            GetSW_2023 = False
        End Try
    End Function

    Private Function CreateSW_2022(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            ' Suffix 30 pairs with the 2022 name. The Create and Get functions from 2022 downward
            ' are not always declared in Create-then-Get order, so search by name rather than
            ' position when editing a pair.
            m_swApp = CreateObject("SldWorks.Application.30")
            m_swApp.Visible = AcVisiblity
            CreateSW_2022 = True
        Catch ex As Exception
            CreateSW_2022 = False
        End Try
    End Function

    Private Function CreateSW_2021(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.29")
            m_swApp.Visible = AcVisiblity
            CreateSW_2021 = True
        Catch ex As Exception
            CreateSW_2021 = False
        End Try
    End Function

    Private Function GetSW_2022(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.30")
            GetSW_2022 = True
        Catch ex As Exception
            GetSW_2022 = False
        End Try
    End Function

    Private Function GetSW_2021(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.29")
            GetSW_2021 = True
        Catch ex As Exception
            GetSW_2021 = False
        End Try
    End Function

    Private Function CreateSW_2020(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.28")
            m_swApp.Visible = AcVisiblity
            CreateSW_2020 = True
        Catch ex As Exception
            CreateSW_2020 = False
        End Try
    End Function

    ''' <summary>
    ''' One of only two functions here that hand the caught exception to Logger.Log before returning
    ''' False. The others return False without recording why.
    ''' </summary>
    Private Function GetSW_2020(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.28")
            GetSW_2020 = True
        Catch ex As Exception
            ' Logging happens inside the Catch, so if Logger.Log itself throws, that exception
            ' leaves GetSW_2020 instead of becoming False.
            Call Logger.Log(ex, "", 0)
            GetSW_2020 = False
        End Try
    End Function

    ''' <summary>
    ''' Creates the instance with suffix 27 and, like GetSW_2020, logs a failure before reporting
    ''' it.
    ''' </summary>
    Private Function CreateSW_2019(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.27")
            m_swApp.Visible = AcVisiblity
            CreateSW_2019 = True
        Catch ex As Exception
            ' A failure on either CreateObject or the Visible assignment reaches this log call, so
            ' the log alone does not tell which step failed.
            Call Logger.Log(ex, "", 0)
            CreateSW_2019 = False
        End Try
    End Function

    Private Function GetSW_2019(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.27")
            GetSW_2019 = True
        Catch ex As Exception
            GetSW_2019 = False
        End Try
    End Function

    Private Function CreateSW_2018(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.26")
            m_swApp.Visible = AcVisiblity
            CreateSW_2018 = True
        Catch ex As Exception
            CreateSW_2018 = False
        End Try
    End Function

    Private Function GetSW_2018(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.26")
            GetSW_2018 = True
        Catch ex As Exception
            GetSW_2018 = False
        End Try
    End Function

    Private Function CreateSW_2017(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.25")
            m_swApp.Visible = AcVisiblity
            CreateSW_2017 = True
        Catch ex As Exception
            CreateSW_2017 = False
        End Try
    End Function

    Private Function GetSW_2017(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.25")
            GetSW_2017 = True
        Catch ex As Exception
            GetSW_2017 = False
        End Try
    End Function

    Private Function CreateSW_2016(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.24")
            m_swApp.Visible = AcVisiblity
            CreateSW_2016 = True
        Catch ex As Exception
            CreateSW_2016 = False
        End Try
    End Function

    Private Function GetSW_2016(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.24")
            GetSW_2016 = True
        Catch ex As Exception
            GetSW_2016 = False
        End Try
    End Function

    Private Function CreateSW_2015(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.23")
            m_swApp.Visible = AcVisiblity
            CreateSW_2015 = True
        Catch ex As Exception
            CreateSW_2015 = False
        End Try
    End Function

    Private Function GetSW_2015(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.23")
            GetSW_2015 = True
        Catch ex As Exception
            GetSW_2015 = False
        End Try
    End Function

    Private Function CreateSW_2014(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.22")
            m_swApp.Visible = AcVisiblity
            CreateSW_2014 = True
        Catch ex As Exception
            CreateSW_2014 = False
        End Try
    End Function

    Private Function GetSW_2014(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.22")
            GetSW_2014 = True
        Catch ex As Exception
            GetSW_2014 = False
        End Try
    End Function

    Private Function CreateSW_2013(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.21")
            m_swApp.Visible = AcVisiblity
            CreateSW_2013 = True
        Catch ex As Exception
            CreateSW_2013 = False
        End Try
    End Function

    Private Function GetSW_2013(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.21")
            GetSW_2013 = True
        Catch ex As Exception
            GetSW_2013 = False
        End Try
    End Function

    ''' <summary>
    ''' The 2012 pair is listed Get before Create. It still uses suffix 20 for both.
    ''' </summary>
    Private Function GetSW_2012(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.20")
            GetSW_2012 = True
        Catch ex As Exception
            GetSW_2012 = False
        End Try
    End Function

    Private Function CreateSW_2012(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.20")
            m_swApp.Visible = AcVisiblity
            CreateSW_2012 = True
        Catch ex As Exception
            CreateSW_2012 = False
        End Try
    End Function

    Private Function GetSW_2011(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.19")
            GetSW_2011 = True
        Catch ex As Exception
            GetSW_2011 = False
        End Try
    End Function

    Private Function CreateSW_2011(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.19")
            m_swApp.Visible = AcVisiblity
            CreateSW_2011 = True
        Catch ex As Exception
            CreateSW_2011 = False
        End Try
    End Function

    Private Function GetSW_2010(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.18")
            GetSW_2010 = True
        Catch ex As Exception
            GetSW_2010 = False
        End Try
    End Function

    Private Function CreateSW_2010(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.18")
            m_swApp.Visible = AcVisiblity
            CreateSW_2010 = True
        Catch ex As Exception
            CreateSW_2010 = False
        End Try
    End Function

    ''' <summary>
    ''' The 2009 through 2006 functions are declared Public, while the newer ones are Private. Only
    ''' these older versions can be called from outside the class.
    ''' </summary>
    Public Function GetSW_2009(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.17")
            GetSW_2009 = True
        Catch ex As Exception
            GetSW_2009 = False
        End Try
    End Function

    ''' <summary>
    ''' Public creation for suffix 17. It behaves exactly like the Private Create functions,
    ''' including leaving a new object in m_swApp when only the Visible assignment fails.
    ''' </summary>
    Public Function CreateSW_2009(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.17")
            m_swApp.Visible = AcVisiblity
            CreateSW_2009 = True
        Catch ex As Exception
            CreateSW_2009 = False
        End Try
    End Function

    Public Function GetSW_2008(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.16")
            GetSW_2008 = True
        Catch ex As Exception
            GetSW_2008 = False
        End Try
    End Function

    Public Function CreateSW_2008(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.16")
            m_swApp.Visible = AcVisiblity
            CreateSW_2008 = True
        Catch ex As Exception
            CreateSW_2008 = False
        End Try
    End Function

    Public Function GetSW_2007(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.15")
            GetSW_2007 = True
        Catch ex As Exception
            GetSW_2007 = False
        End Try
    End Function

    Public Function CreateSW_2007(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application.15")
            m_swApp.Visible = AcVisiblity
            CreateSW_2007 = True
        Catch ex As Exception
            CreateSW_2007 = False
        End Try
    End Function

    ''' <summary>
    ''' Lowest suffix handled here is 14. Attaching to anything older is not possible through this
    ''' region.
    ''' </summary>
    Public Function GetSW_2006(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application.14")
            GetSW_2006 = True
        Catch ex As Exception
            GetSW_2006 = False
        End Try
    End Function

    ''' <summary>
    ''' Last Create function in the region, using suffix 14. AcVisiblity defaults to True, so the
    ''' new instance is shown unless the caller passes False.
    ''' </summary>
    Public Function CreateSW_2006(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            ' A new instance is started even when an older one is already running, so callers that
            ' want to reuse a session should try GetSW_2006 first.
            m_swApp = CreateObject("SldWorks.Application.14")
            m_swApp.Visible = AcVisiblity
            CreateSW_2006 = True
        Catch ex As Exception
            CreateSW_2006 = False
        End Try
    End Function
#End Region

End Class
