' Defines a Windows Forms window that holds drawing-circle and text fields, counters and a string
' table, and builds its controls when constructed.
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices

Partial Public Class frmGeoPodocnov
    Inherits System.Windows.Forms.Form

    Dim Nom_poz As Integer 'текущая позиция транзакция
    Dim KolT As Long
    Dim xxN, xxK
    Dim Circus As ZWCAD.ZcadCircle
    Dim QText As ZWCAD.ZcadText
    Dim hd As Integer
    Dim xx
    ''' <summary>
    ''' Upper bound 1000 gives 1001 slots, indices 0 through 1000.
    ''' </summary>
    Dim Mas_kod_nci(1000) As String
    Dim N_dop_ogr As String
    Dim m_me As Integer
    Dim FrmAVTPOIT

    ''' <summary>
    ''' Controls exist only after InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
