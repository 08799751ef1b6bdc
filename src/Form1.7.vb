<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta
#Region " Zmienne "
    'Filtry
    'Atrybuty
    'Nazwa komórki cenowej u kontrahenta

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even when disposing the component list throws.
        Try
            ' A False disposing means the call came from the finalizer, so managed objects must
            ' not be touched then. The components field can be Nothing, so it is checked before
            ' use.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
