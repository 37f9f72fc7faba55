' Partial class part adding a TelnetConnection field and a parameterless constructor.
Imports System.Data.OleDb

Partial Public Class frmPrincipal

    ''' <summary>
    ''' The constructor leaves this field as Nothing.
    ''' </summary>
    Private tc As TelnetConnection

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
