Imports SDKNETFrameWorkLib
Imports SDKNETFrameWorkLib.BLL
Imports QRCoder

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class invoiceXML
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so Handles clauses attach to whichever control is currently assigned;
    ''' assigning a new control moves those handlers to it.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn11 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Label28 As Label
    Friend WithEvents cbcRegistrationNametext As TextBox
    Friend WithEvents Butsaveqr As Button
    Friend WithEvents Checkasm As CheckBox
    Friend WithEvents Cheline As CheckBox
    Friend WithEvents Chectottax As CheckBox
    Friend WithEvents Label29 As Label
    Friend WithEvents Referencetotheinvoice As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents InstructionNote As TextBox
    Friend WithEvents Button9 As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Button10 As Button
    Friend WithEvents OpenFileDialog2 As OpenFileDialog
    Friend WithEvents Buttcle As Button

    ''' <summary>
    ''' Public fields, so any code holding the form can read or overwrite them; strings start as
    ''' Nothing and Doubles as zero until assigned.
    ''' </summary>
    Public fatora_line As String
    Public sFilePath As String
    Public XML02 As String
    Public cbcTaxAmountcurrencyIDSARNEW As String
    Public ValueTax As Double
    Public ValueTaxandTotal As Double
    Public cbcRoundingAmountcurrencyIDSAR As String

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if releasing the components throws.
        Try
            ' Components are released only on an explicit Dispose, not on the finalizer path where
            ' disposing is False, and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
