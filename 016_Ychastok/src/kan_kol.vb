' Part of a Windows Forms form class that holds an index and several fixed-size arrays, builds its
' controls on construction, and releases its component container on disposal.
Imports Acad = Autodesk.AutoCAD.ApplicationServices.Application
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors

Namespace Ychastok
Partial Public Class Kan_kol
    Inherits System.Windows.Forms.Form

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Starts at -1, which no zero-based array index takes.
    ''' </summary>
    Dim meT_nom As Integer = -1

    Dim Name_Row(0 To 21) As String
    ''' <summary>
    ''' Each of these three arrays has 39 Object slots (0 To 38), all Nothing until assigned.
    ''' </summary>
    Dim V_bet(0 To 38) As Object
    Dim V_Gid(0 To 38) As Object
    Dim V_Vec(0 To 38) As Object

    Public Sub New()
        InitializeComponent()
    End Sub

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, not during finalization, and only
            ' when a container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally ensures the base form is disposed even if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
