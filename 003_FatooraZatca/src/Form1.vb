<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field below is declared WithEvents, so a handler written with a Handles clause
    ''' stays attached when a new control object is assigned to the field; until an assignment runs,
    ''' the field holds Nothing and touching it throws NullReferenceException.
    ''' </summary>
    Friend WithEvents ChecV2 As CheckBox
    Friend WithEvents ClearanceStatus As ComboBox
    Friend WithEvents CheckV2Flag As CheckBox
    Friend WithEvents Label26 As Label
    Friend WithEvents VersionTextV2 As TextBox
    Friend WithEvents Authorization_CRYPT As TextBox
    Friend WithEvents CheckBoVV As CheckBox
    Friend WithEvents AcceptVersionText As TextBox
    Friend WithEvents Authorization_COM As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents CheckV3Option As CheckBox
    Friend WithEvents TextV3Input As TextBox
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Label33 As Label
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Button14 As Button
    ''' <summary>
    ''' Friend scope lets any code in the same assembly read or replace these controls directly, not
    ''' only code inside this partial class.
    ''' </summary>
    Friend WithEvents taxpayer As Button
    Friend WithEvents Label34 As Label
    Friend WithEvents Button15 As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents Button17 As Button
    Friend WithEvents Button18 As Button
    Friend WithEvents Button19 As Button
    Friend WithEvents Button20 As Button
    Friend WithEvents Label35 As Label
    ''' <summary>
    ''' A ToolStripStatusLabel shows only once it has been added to a StatusStrip's Items
    ''' collection; declaring the field does not place it anywhere.
    ''' </summary>
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents TextV2Input As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ReportLabel As Label
    Friend WithEvents Labcle As Label
    ''' <summary>
    ''' A TabPage appears only after it is added to a TabControl's TabPages collection, and the same
    ''' holds for TabPage8 below.
    ''' </summary>
    Friend WithEvents TabPage7 As TabPage
    Friend WithEvents Label7 As Label
    Friend WithEvents Button6 As Button
    Friend WithEvents Button21 As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Button22 As Button
    Friend WithEvents TabPage8 As TabPage
    ''' <summary>
    ''' A newly created CheckBox has Checked set to False, so code reading this field sees False
    ''' until the user or code ticks it.
    ''' </summary>
    Friend WithEvents Chevirtual As CheckBox
    Friend WithEvents virtual As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label

    ''' <summary>
    ''' True when the gateway accepted the last invoice sent by ButtV2_Click or Button5_Click;
    ''' Cls_Invo_Xml_H.Reporting_API_V2 reads it.
    ''' </summary>
    Public ok_s As Boolean

End Class
