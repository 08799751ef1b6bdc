' Partial declaration of Form1, built on Form_Pusta, that holds the form's designer-managed
' controls, a public JKDGV_Class field, nine private String fields and a kernel32 SetDllDirectory
' import.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports JK_Bibliotekax_4.JKDGV_Class
Imports JK_Bibliotekax_4.JK_Funkcje_Sql
Imports JK_Bibliotekax_4.JK_SQL_Class
Imports JK_Bibliotekax_4.JK_Text
Imports JK_Bibliotekax_4.Rozne
Imports JK_Bibliotekax_4

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base class still disposes even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose, not from finalization, and only
            ' when a container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBox_Mag3 As CheckBox
    Friend WithEvents CheckBox_Mag2 As CheckBox
    Friend WithEvents CheckBox_Archiwalne As CheckBox
    Friend WithEvents NumericUpDown_Cena As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox_Uwagi As TextBox

    ''' <summary>
    ''' No initializer, so it stays Nothing until something assigns it.
    ''' </summary>
    Public JKDGV As JKDGV_Class

    ''' <summary>
    ''' These String fields have no initializer and start as Nothing, not as empty strings.
    ''' </summary>
    Private pAtr_Zapach As String
    Private pAtr_Szkodniki As String
    Private pAtr_Zanieczyszczenia As String
    Private pAtr_Bialko As String
    Private pAtr_Wilgotnosc As String
    Private pAtr_Gestosc As String
    Private pAtr_LiczbaOpadania As String
    Private pAtr_Gluten As String
    Private pAtr_kielkujace As String

    ''' <summary>
    ''' Auto lets the runtime pick the ANSI or Unicode entry point; the Boolean result reports
    ''' whether the call succeeded.
    ''' </summary>
    Private Declare Auto Function SetDllDirectory Lib "kernel32.dll" (ByVal lpPathName As String) As Boolean

End Class
