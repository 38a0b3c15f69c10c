Imports ElneTec.mssql
Imports xenix.sql
Imports xenix.strings

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmLorlaroRozliczeniaPaliwa
    Inherits System.Windows.Forms.Form

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Holds the controls of a Windows Forms window as Friend WithEvents fields: buttons, panels
    ''' and labels, two toolstrips each with a drop-down of two menu items, separators and two
    ''' buttons, and a tab page with a grid of combo-box and text columns. Being Friend, the fields
    ''' can be reached from anywhere in the assembly. Being WithEvents, their events can be handled
    ''' by any method with a Handles clause.
    ''' </summary>
    Friend WithEvents Button5 As Button
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Panel10 As Panel
    Friend WithEvents Label21 As Label
    Friend WithEvents PrzyjecieButtonSave As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents Panel11 As Panel
    Friend WithEvents Label23 As Label
    Friend WithEvents PrzyjecieNowaKartaBtn As Button
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    ''' <summary>
    ''' The second toolstrip has the same layout as the first: a drop-down with two menu items, a
    ''' separator, two buttons and a trailing separator.
    ''' </summary>
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStripDropDownButton2 As ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents TabPageTelegram As TabPage
    ''' <summary>
    ''' A combo-box column accepts only values found in its own item list or data source, so a cell
    ''' value outside that list raises the grid's DataError event.
    ''' </summary>
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents DataGridViewComboBoxColumn1 As DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn2 As DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Code refers to this column by the field name Lokalizacja, not by its header text.
    ''' </summary>
    Friend WithEvents Lokalizacja As DataGridViewTextBoxColumn


    ''' <summary>
    ''' Declared WithEvents so the filter manager's events can be handled with Handles; assigning a
    ''' new instance moves those handlers to it.
    ''' </summary>
    Dim WithEvents _filterManager As DgvFilterPopup.DgvFilterManager

End Class
