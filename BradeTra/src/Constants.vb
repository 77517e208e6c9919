''' <summary>
''' Holds the Win32 message codes for WM_NCHITTEST and left-button down and up, plus the hit-test
''' results. Windows sends WM_NCHITTEST to ask which part of a window is under the cursor, and the
''' window procedure answers with a HitTestResult; for example, HTCAPTION makes that point act like
''' the title bar.
''' </summary>
Module Constants
#Region " Win32 API constants and enumerations "

    ' constants
    Public Const WM_NCHITTEST As Integer = &H84
    Public Const WM_LBUTTONDOWN As Integer = &H201
    Public Const WM_LBUTTONUP As Integer = &H202

    Public Enum HitTestResult As Integer
        HTBORDER = 18
        HTBOTTOM = 15
        HTBOTTOMLEFT = 16
        HTBOTTOMRIGHT = 17
        HTCAPTION = 2
        HTCLIENT = 1
        HTERROR = (-2)
        HTGROWBOX = 4
        HTHSCROLL = 6
        HTLEFT = 10
        HTMAXBUTTON = 9
        HTMENU = 5
        HTMINBUTTON = 8
        HTNOWHERE = 0
        HTRIGHT = 11
        HTSYSMENU = 3
        HTTOP = 12
        HTTOPLEFT = 13
        HTTOPRIGHT = 14
        HTVSCROLL = 7
        HTTRANSPARENT = (-1)
        HTOBJECT = 19
        HTCLOSE = 20
        HTHELP = 21
    End Enum

#End Region

End Module
