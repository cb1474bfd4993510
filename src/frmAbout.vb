Option Compare Text
Option Explicit On 

Imports OpenNETCF.Win32
Imports System.Windows
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' All content is drawn in Paint, so it is rebuilt, and the registry read again, on every repaint.
''' </summary>
Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Trip Mate"
    End Sub

    Private Sub frmAbout_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
        ' Set on each activation so help points at this screen again after another form was in
        ' front.
        HelpEx.SetHelp("\Windows\TripMateHelp.htm#Main_Contents")
    End Sub

    Private Sub frmAbout_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim g As Graphics = e.Graphics
        Dim sText As String
        Dim bmp As Bitmap
        Dim imgAttr As System.Drawing.Imaging.ImageAttributes
        Dim rectDest As Rectangle
        Dim rectSource As Rectangle
        Dim fr As System.Drawing.Font
        Dim sz As SizeF
        Dim myBrush As SolidBrush
        Dim Keys As RegistryKey
        Dim sSerial As String
        Dim cPKCheck As clsPKCheck
        Dim iFNPos As Integer
        Dim cPath As String
        Dim cFName As String

        'Set the background color and the rectangle region.
        bmp = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(g_cApp_Name & ".Background.gif"))
        rectDest = New Rectangle(0, 0, Me.Width, Me.Height)
        rectSource = New Rectangle(0, 0, bmp.Width, bmp.Height)
        g.DrawImage(bmp, rectDest, rectSource, GraphicsUnit.Pixel)
        bmp.Dispose()

        bmp = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(g_cApp_Name & ".TripMate.gif")) 'Load the logo
        imgAttr = New System.Drawing.Imaging.ImageAttributes
        ' Equal low and high keys make only pure white pixels transparent.
        imgAttr.SetColorKey(Color.White, Color.White) 'Set the white background to transparent.

        '   Draw the logo image.
        With bmp
            rectDest = New Rectangle(CInt((Me.Width - .Width) / 2), 18, .Width, .Height)
            e.Graphics.DrawImage(bmp, rectDest, 0, 0, .Width, .Height, GraphicsUnit.Pixel, imgAttr)
        End With
        bmp.Dispose()
        imgAttr.Dispose()

        'Draw the TXT lines.
        fr = New Drawing.Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        myBrush = New SolidBrush(Color.Black)

        'Version number
        With Reflection.Assembly.GetExecutingAssembly.GetName.Version
            ' Revision is shown before Build, unlike the Major.Minor.Build.Revision order of
            ' Version.
            sText = "Version " & .Major.ToString & "." & .Minor.ToString & "." & .Revision.ToString & " - Build " & .Build.ToString
        End With
        sz = g.MeasureString(sText, fr)
        ' Each line is centred by its measured width, 15 pixels apart from 130 down.
        g.DrawString(sText, fr, myBrush, (Me.Width - sz.Width) / 2, 130)

        'Serial Number
        sSerial = ""
        ' Opened read-only. With no key or no PRK value sSerial stays "", and the serial shows as
        ' "(None)".
        Keys = Registry.CurrentUser.OpenSubKey("Software\Obvomex\TripMate", False)
        If Not Keys Is Nothing Then
            'Retrieve the information to compute the serial number
            sSerial = CType(Keys.GetValue("PRK", ""), String)
            Keys.Close()
        End If
        cPKCheck = New clsPKCheck
        ' The stored key is not checked here, only turned into a serial.
        sSerial = cPKCheck.GetSerialNumber(1455, sSerial)
        cPKCheck = Nothing
        sText = "Serial Num " & sSerial
        sz = g.MeasureString(sText, fr)
        g.DrawString(sText, fr, myBrush, (Me.Width - sz.Width) / 2, 145)

        'Copyright Line 1
        sText = "Copyright © 2004 Obvomex Inc."
        sz = g.MeasureString(sText, fr)
        g.DrawString(sText, fr, myBrush, (Me.Width - sz.Width) / 2, 160)

        'Copyright Line 2
        sText = "All rights reserved."
        sz = g.MeasureString(sText, fr)
        g.DrawString(sText, fr, myBrush, (Me.Width - sz.Width) / 2, 175)

        'Web Site
        sText = "www.obvomex.com/TripMate"
        sz = g.MeasureString(sText, fr)
        g.DrawString(sText, fr, myBrush, (Me.Width - sz.Width) / 2, 190)

        'Display the current data file name
        sText = "Current database file:"
        g.DrawString(sText, fr, myBrush, 9, 246)

        cFName = ""
        If g_cDB_FName <> "" Then
            iFNPos = InStrRev(g_cDB_FName, ".")
            If iFNPos > 0 Then
                ' InStrRev is 1-based, so this keeps the text before the last dot. For example,
                ' "\Data\Trips.db" gives "\Data\Trips".
                sText = g_cDB_FName.Substring(0, iFNPos - 1)
            Else
                sText = g_cDB_FName
            End If
        Else
            sText = "None"
        End If
        sz = g.MeasureString(sText, fr)
        ' A name wider than the form less the left margin is split at the last directory separator
        ' found searching back from about the middle plus five characters.
        If sz.Width > (Me.Width - 9) Then
            iFNPos = InStrRev(sText, Path.DirectorySeparatorChar, CType(sText.Length / 2 + 5, Integer))
            If iFNPos > 0 Then
                ' The path keeps its separator and gains "...". The name goes on a second line
                ' indented to 18.
                cPath = sText.Substring(0, iFNPos) & "..."
                cFName = sText.Substring(iFNPos, sText.Length - iFNPos)
            End If
        End If
        ' cFName stays empty when the name fits or holds no separator, and then a single line is
        ' drawn.
        If cFName = "" Then
            g.DrawString(sText, fr, myBrush, 9, 264)
        Else
            g.DrawString(cPath, fr, myBrush, 9, 261)
            g.DrawString(cFName, fr, myBrush, 18, 273)
        End If
        fr.Dispose()
        myBrush.Dispose()

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub frmAbout_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared reference so it no longer points at the closed form.
        g_frmAbout = Nothing
    End Sub

End Class
