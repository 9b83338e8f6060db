Imports System.Data.SQLite
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.Common
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports Microsoft.VisualBasic.FileIO
Imports System.Management
Imports Newtonsoft

Namespace Wipe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class WIPEform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container the designer uses for non-visual components. Anything placed in it shares the
    ''' form's lifetime, so it should not be disposed separately.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each Friend WithEvents field below holds a control and stays Nothing until the designer's
    ''' initialization code assigns it, so using one before that runs throws NullReferenceException.
    ''' Because the fields are WithEvents, any method with a Handles clause naming a field is moved
    ''' to the new control whenever that field is assigned. Friend scope lets other code in this
    ''' assembly reach the controls directly.
    ''' </summary>
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' Panel10_TRACKS is a container: controls in its Controls collection are positioned relative
    ''' to it and are hidden, shown, enabled and disabled along with it.
    ''' </summary>
    Friend WithEvents Panel10_TRACKS As System.Windows.Forms.Panel
    Friend WithEvents Button15 As System.Windows.Forms.Button
    ''' <summary>
    ''' TextBox1 and every other control here must be touched only on the UI thread, so code running
    ''' on a worker thread has to go through Invoke or BeginInvoke first.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' CheckedChanged fires when Checked is set from code as well as on a user click, so loading
    ''' saved settings into these boxes also runs their handlers.
    ''' </summary>
    Friend WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox19 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox20 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A TabPage shows only after it is added to a TabControl's TabPages collection, and removing
    ''' it hides the page and its child controls without disposing them.
    ''' </summary>
    Friend WithEvents TabPage4_Hidden As System.Windows.Forms.TabPage
    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, and each entry in Items is displayed using the
    ''' text its ToString returns.
    ''' </summary>
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TabPage5_SecDel As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept between Minimum and Maximum. Assigning a value outside
    ''' that range throws ArgumentOutOfRangeException instead of clamping it, so stored values
    ''' should be checked against the range before they are applied.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Radio buttons with AutoCheck on that share one parent container form one exclusive group.
    ''' Checking one of RadioButton2 through RadioButton11 unchecks the others in the same
    ''' container, but buttons in different containers do not affect each other.
    ''' </summary>
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage6_Restore As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Clicking a LinkLabel does nothing by itself: it raises LinkClicked, and whatever the click
    ''' opens or runs comes from the handler for that event.
    ''' </summary>
    Friend WithEvents LinkLabel9 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel8 As System.Windows.Forms.LinkLabel
    Friend WithEvents CheckBox24 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage7_UserItems As System.Windows.Forms.TabPage
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents CheckBox26 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox25 As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    ''' <summary>
    ''' ListView1 shows ColumnHeader1 to ColumnHeader3 only in Details view. An item's Text fills
    ''' the first column and its SubItems fill the next columns in order, so an item needs two
    ''' subitems to fill all three columns.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents CheckBox27 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage8_Sort As System.Windows.Forms.TabPage
    Friend WithEvents LinkLabel5 As System.Windows.Forms.LinkLabel
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents CheckBox28 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A PictureBox draws whatever Image is assigned to it, and setting Image to Nothing clears the
    ''' box without disposing the image it held.
    ''' </summary>
    Friend WithEvents PictureBoxDELETING As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox29 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox30 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage9_Exclude As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox31 As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel7 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel6 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox33 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox17 As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBox36 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox37 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox38 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' NumericUpDown3 through NumericUpDown6 follow the same range rule as NumericUpDown1, and
    ''' ValueChanged fires when Value is assigned from code.
    ''' </summary>
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox39 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage10_AutoExclude As System.Windows.Forms.TabPage
    Friend WithEvents TabPage11_AutoDeselect As System.Windows.Forms.TabPage
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox35 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' TabPage12_Processing and TabPage12_Database are separate pages despite their shared prefix,
    ''' so code has to use the full field name to reach the right page.
    ''' </summary>
    Friend WithEvents TabPage12_Processing As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox40 As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents CheckBox41 As System.Windows.Forms.CheckBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox42 As System.Windows.Forms.CheckBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents CheckBox43 As System.Windows.Forms.CheckBox
    Friend WithEvents defragReminderLink As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' Moving a control between these panels changes its parent container, which also changes which
    ''' radio buttons it is grouped with.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox44 As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel10 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Pan1_FOREST_GREEN and Pan2_FOREST_GREEN are plain Panel fields, and their BackColor is
    ''' whatever is assigned to that property, not anything the field name sets.
    ''' </summary>
    Friend WithEvents Pan1_FOREST_GREEN As System.Windows.Forms.Panel
    Friend WithEvents Pan2_FOREST_GREEN As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents funPro2 As System.Windows.Forms.LinkLabel
    Friend WithEvents funPro1 As System.Windows.Forms.LinkLabel
    Friend WithEvents funPro3 As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' Several of these PictureBox fields may be given the same cached Image instance declared
    ''' below, so each shared image must outlive every box that displays it.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox17 As System.Windows.Forms.PictureBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TabPage12_Database As System.Windows.Forms.TabPage
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel11 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel12 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel13 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel14 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel15 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel16 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel17 As System.Windows.Forms.LinkLabel
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents CheckBox34 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox45 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox46 As System.Windows.Forms.CheckBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents PictureBox20 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox19 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox16 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel18 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel19 As System.Windows.Forms.LinkLabel


    ''' <summary>
    ''' Both declarations bind the same shell entry point and differ only in the structure passed by
    ''' reference. Which one is called therefore decides the memory layout the shell writes into.
    ''' </summary>
    Public Declare Ansi Function SHQueryRecycleBin32 Lib "shell32" Alias "SHQueryRecycleBinA" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO32) As Integer
    ''' <summary>
    ''' The Integer result is an HRESULT in which zero means success and a negative value means
    ''' failure. After a failure, the counts in the structure should not be relied on.
    ''' </summary>
    Public Declare Ansi Function SHQueryRecycleBin64 Lib "shell32" Alias "SHQueryRecycleBinA" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO64) As Integer
    ''' <summary>
    ''' The return value reports success or failure. With an empty recycle bin the shell may report
    ''' a non-success code even though nothing went wrong.
    ''' </summary>
    Public Declare Ansi Function SHEmptyRecycleBin Lib "shell32" Alias "SHEmptyRecycleBinA" (ByVal hwnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' SHUpdateRecycleBinIcon takes no arguments and passes no strings, so the Auto character set
    ''' has no effect here. The call only asks the shell to redraw the recycle bin icon, for example
    ''' after the bin has been emptied.
    ''' </summary>
    Public Declare Auto Function SHUpdateRecycleBinIcon Lib "shell32" () As Long
    ''' <summary>
    ''' These are bit flags for the dwFlags argument of SHEmptyRecycleBin and are combined with Or.
    ''' All three together give 1 Or 2 Or 4 = 7, which empties the bin with no confirmation prompt,
    ''' no progress window and no sound.
    ''' </summary>
    Const SHERB_NOCONFIRMATION = &H1&
    ''' <summary>
    ''' Each flag has its own bit, so a single flag is tested in a combined value with And. For
    ''' example, 7 And SHERB_NOPROGRESSUI gives 2, which is non-zero, so that flag is set.
    ''' </summary>
    Const SHERB_NOPROGRESSUI = &H2&
    Const SHERB_NOSOUND = &H4&

    ''' <summary>
    ''' Win32 window class style that draws a drop shadow under the window. It only takes effect
    ''' when it is Or'ed into the class style before the window handle is created.
    ''' </summary>
    Private Const CS_DROPSHADOW = &H20000

    '***NEW - FLUSH FILE BUFFERS
    Private Declare Function FlushFileBuffers Lib "kernel32" (ByVal hFile As IntPtr) As Integer

    ''' <summary>
    ''' One shared Image instance can be drawn by many controls. Disposing it while any control
    ''' still shows it makes that control fail when it next paints.
    ''' </summary>
    Private CACHED_IMAGE_trash As Image
    ''' <summary>
    ''' The alert, refresh and processing images follow the same rule as CACHED_IMAGE_trash: each
    ''' one is Nothing until it is loaded, and a control given Nothing as its Image simply draws
    ''' nothing.
    ''' </summary>
    Private CACHED_IMAGE_alert As Image
    Private CACHED_IMAGE_refresh As Image
    Private CACHED_IMAGE_processing As Image

    ''' <summary>
    ''' CACHED_IMAGE_nothsel is an ordinary Image field and follows the same sharing and disposal
    ''' rule as the fields above.
    ''' </summary>
    Private CACHED_IMAGE_nothsel As Image

    '*** New badges - April 30, 2018
    Private CACHED_IMAGE_newBadge3014 As Image
    ''' <summary>
    ''' The two badge images follow the same rule as the other cached images: before either one is
    ''' disposed, every control still showing it must first have its Image cleared.
    ''' </summary>
    Private CACHED_IMAGE_newBadge4018 As Image

    'for onStartUpDispaly

    'Note = we must avoid changing UI when current app being processed

    'Image shows up while the UID is getting processed

End Class
End Namespace
