Option Compare Text
Option Explicit On

''' <summary>
''' Miles=Kms: miles to kilometers and back, on the converter of frmFuelConv.
''' </summary>
Public Class frmDistConv
    Inherits frmFuelConv

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        m_fFactor = KILOMETERS_PER_MILE
        m_cHelpAnchor = "DistConv"
    End Sub

End Class
