Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dim at class level makes these four Private String fields, one set per instance.
    ''' </summary>
    Dim strKey, tableName, strData, strSql As String
    ''' <summary>
    ''' Shared fields hold one value for all FormNet instances and keep it after a form is closed.
    ''' </summary>
    Public Shared sjbjDirectory As String
    Public Shared myWeb0 As WebBrowser
    Public Shared blnStart As Boolean
    ''' <summary>
    ''' Each name carries its own parentheses, so all seven are String arrays, and they stay Nothing
    ''' until assigned.
    ''' </summary>
    Public Shared treePath(), yyqzcm(), yyqzcy(), yycgcm(), yycgcy(), yyhzcm(), yyhzcy() As String


    ''' <summary>
    ''' InitializeComponent must run before any code touches the controls, which are Nothing until
    ''' then.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only on an explicit Dispose call; when disposing is False the managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
