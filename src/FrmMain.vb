Imports Microsoft.VisualBasic.Compatibility.VB6
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in this class attach through Handles clauses. Assigning a new
    ''' object to one of these fields moves those handlers to it, and setting the field to Nothing
    ''' unhooks them.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' The six status labels are items hosted by StatusStrip1, not standalone controls, so they
    ''' have no window handle of their own and the strip draws their Text; a label with Spring set
    ''' takes whatever width the other labels leave free.
    ''' </summary>
    Friend WithEvents SP1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SP2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SP3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SP4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SP5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SP6 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so its handler can update the status labels
    ''' and clock directly. Slow work inside Tick freezes the whole window, and ticks missed while
    ''' the thread is busy are not queued up. The same applies to Timer2.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' While the same dialog object is reused, FileName, SelectedPath and InitialDirectory keep
    ''' their values from the previous use; read them only after ShowDialog returns DialogResult.OK,
    ''' because a cancelled dialog leaves the earlier path in place.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' Clicking a top-level item that has DropDownItems opens its list, and its own Click event is
    ''' still raised, so a handler attached to it runs as well as the drop-down opening.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' Friend scope lets any class in the same assembly reach these items, for example to enable or
    ''' hide a command, but such a change affects only the form instance whose field it touches.
    ''' </summary>
    Friend WithEvents FilesMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuF1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuF2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuF3 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This field is a ToolStripSeparator despite its menu-item name, so it only draws a dividing
    ''' line and is never selectable as a command. Every ToolStripMenuItemN field in this class is
    ''' declared the same way.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuF4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuF5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuF6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConstantsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuC1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuC2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AccountsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents JournalMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransportMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuB1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuB2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuB3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuB4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuB5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServicesMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuZ1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuZ2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuZ3 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each item object belongs to exactly one strip or drop-down, and adding it to a second owner
    ''' removes it from the first, so a command offered on both MenuStrip1 and this ToolStrip needs
    ''' a separate object in each place.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolF2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolA1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuC3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuC4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuC5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuA3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuA4 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolI61 to ToolI65 are ToolStripMenuItem objects despite the Tool prefix, so they can carry
    ''' DropDownItems and ShortcutKeys like any menu item; the strip or drop-down that holds them is
    ''' decided where they are added, not by the name.
    ''' </summary>
    Friend WithEvents ToolI61 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI62 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI63 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI64 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI65 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A split button has two parts: pressing its face raises ButtonClick, and the arrow opens
    ''' DropDownItems. Click is raised for both parts, so a handler meant only for the face should
    ''' handle ButtonClick, or it will also run when the user just opens the list.
    ''' </summary>
    Friend WithEvents ToolI7 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolI71 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI72 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' One handler can serve MenuI73 and ToolI73 by naming both in a single Handles clause, and its
    ''' sender argument then tells which item was clicked.
    ''' </summary>
    Friend WithEvents MenuI73 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI73 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuB7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuB71 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuB72 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripButton raises Click on each press; with CheckOnClick set, it also flips Checked
    ''' and raises CheckedChanged, which is the event to use when the button's on or off state
    ''' matters rather than the press itself.
    ''' </summary>
    Friend WithEvents ToolB71 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolB72 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolB73 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuB73 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuF9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuB74 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuI74 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuI75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI74 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuI15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuI67 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuI76 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI67 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolI76 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Like every field here, MenuB75 holds Nothing until an item object is assigned to it; reading
    ''' its members before then raises NullReferenceException, and Handles clauses that name it
    ''' attach only once that assignment happens.
    ''' </summary>
    Friend WithEvents MenuB75 As System.Windows.Forms.ToolStripMenuItem

End Class
