' Declares the designer-side half of a partial form built on a DotNetBar Office 2007 styled form:
' its controls, paired HTTP request, response and source fields, a WebClient and disposal. Dispose
' releases the designer's component container before the base form cleans up.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Net
Imports System.Threading
Imports System.Reflection.Assembly
Imports Microsoft.Win32


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Container for designer-created components; Dispose releases it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonGo As System.Windows.Forms.Button
    Friend WithEvents TextBoxURL As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ButtonItem21 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem22 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem3 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonItem24 As DevComponents.DotNetBar.ButtonItem

    ''' <summary>
    ''' Two parallel request, response and source sets are Public, so code outside this class can
    ''' read and replace them.
    ''' </summary>
    Public request As System.Net.HttpWebRequest
    Public request2 As System.Net.HttpWebRequest
    Public response As System.Net.HttpWebResponse
    Public source As String
    Public response2 As System.Net.HttpWebResponse
    Public source2 As String
    ''' <summary>
    ''' WithEvents lets Handles clauses receive this WebClient's events; it is created with the
    ''' form.
    ''' </summary>
    Dim WithEvents web As New System.Net.WebClient
    Public downloadurl As String

#Region "Form1 Functions"

#End Region


    Private lastURL As Uri
    Private logger As Log

    Dim addressBoxUrl As Uri

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When called from a finalizer, disposing is False, so managed components are left
            ' alone; AndAlso also skips a missing container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally runs the base disposal even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
