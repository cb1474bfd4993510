Option Explicit On

Imports System.IO

Namespace Global

    ''' <summary>
    ''' Context help: each form sets its topic when activated, and F1 in any Trip Mate window shows
    ''' the topic last set, in the help viewer (under Mono, the program that
    ''' MONO_HELP_VIEWER names). The device path \Windows\TripMateHelp.htm is looked up beside the
    ''' program.
    ''' </summary>
    Public Class HelpEx
        Implements IMessageFilter

        Private Const m_iWM_KEYDOWN As Integer = &H100
        Private Shared m_cHelpUrl As String = ""
        Private Shared m_frmMain As Form
        Private Shared m_Filter As HelpEx

        Public Shared Sub Run(ByVal frm As Form)
            m_frmMain = frm
            m_Filter = New HelpEx
            Application.AddMessageFilter(m_Filter)
        End Sub

        Public Shared Sub [Exit]()
            Application.RemoveMessageFilter(m_Filter)
        End Sub

        Public Shared Sub SetHelp(ByVal cUrl As String)
            m_cHelpUrl = cUrl
        End Sub

        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg = m_iWM_KEYDOWN AndAlso (m.WParam.ToInt32 And &HFFFF) = Keys.F1 Then
                Dim iAnchor As Integer = m_cHelpUrl.IndexOf("#")
                Dim cFile As String = Path.Combine(Application.StartupPath, Path.GetFileName(m_cHelpUrl.Substring(0, iAnchor).Replace("\", "/")))
                Help.ShowHelp(m_frmMain, New Uri(cFile).AbsoluteUri & m_cHelpUrl.Substring(iAnchor))
                Return True
            End If
            Return False
        End Function

    End Class

End Namespace
