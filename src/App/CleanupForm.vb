Namespace App
Partial Public Class CleanupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every field here is WithEvents, so any method with a Handles clause on one of these names is
    ''' attached to the control the field currently holds. Assigning a new control moves those
    ''' handlers to it, and setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents GoBackButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Short type names such as TextBox compile only through an import of System.Windows.Forms.
    ''' Removing that import breaks these declarations, while the fully qualified ones still
    ''' compile.
    ''' </summary>
    Friend WithEvents NameTextBox As TextBox
    Friend WithEvents EnableNameCheck As System.Windows.Forms.CheckBox
    Friend WithEvents NameLabel As Label
    Friend WithEvents EnableAdvancedCheck As CheckBox
    Friend WithEvents EnableLoggingCheck As CheckBox
    ''' <summary>
    ''' Friend makes these controls reachable from any code in the assembly, so renaming one can
    ''' break callers outside this form.
    ''' </summary>
    Friend WithEvents GeneralTab As TabPage
    Friend WithEvents ItemsList As ListBox
    Friend WithEvents SaveButton As Button
    Friend WithEvents StatusTextLabel As Label
    Friend WithEvents DescriptionLabel As Label
    Friend WithEvents HintLabel As Label
    Friend WithEvents WarningLabel As Label
    Friend WithEvents AutoSaveCheck As CheckBox
    Friend WithEvents ShowHiddenCheck As CheckBox
    Friend WithEvents PathLabel As Label
    Friend WithEvents AdvancedTab As TabPage
    Friend WithEvents ReadOnlyCheck As CheckBox
    Friend WithEvents TimeoutLabel As Label
    Friend WithEvents TimeoutUpDown As NumericUpDown
    Friend WithEvents ModeOneRadio As RadioButton
    Friend WithEvents ModeTwoRadio As RadioButton
    Friend WithEvents ModeThreeRadio As RadioButton
    Friend WithEvents ModeFourRadio As RadioButton
    Friend WithEvents ModeFiveRadio As RadioButton
    Friend WithEvents SizeSmallRadio As RadioButton
    Friend WithEvents SizeMediumRadio As RadioButton
    Friend WithEvents SizeLargeRadio As RadioButton
    Friend WithEvents ColorRedRadio As RadioButton
    Friend WithEvents ColorBlueRadio As RadioButton
    Friend WithEvents ThemeTab As TabPage
    Friend WithEvents HelpLink As LinkLabel
    Friend WithEvents VersionInfoLabel As Label
    Friend WithEvents CopyrightLabel As Label
    Friend WithEvents ServerTextBox As TextBox
    Friend WithEvents ContactLink As LinkLabel
    Friend WithEvents RememberMeCheck As CheckBox
    Friend WithEvents LogTab As TabPage
    Friend WithEvents ResetOptionsButton As Button
    Friend WithEvents VerboseCheck As CheckBox
    Friend WithEvents DebugCheck As CheckBox
    Friend WithEvents LogLabel As Label
    Friend WithEvents LogTextBox As TextBox
    Friend WithEvents FilterLabel As Label
    Friend WithEvents FilterTextBox As TextBox
    Friend WithEvents BrowseFolderButton As Button
    Friend WithEvents RecentList As ListBox
    Friend WithEvents FilesListView As ListView
    Friend WithEvents NameColumn As ColumnHeader
    Friend WithEvents SizeColumn As ColumnHeader
    Friend WithEvents DateColumn As ColumnHeader
    Friend WithEvents DocsLink As LinkLabel
    Friend WithEvents ForumLink As LinkLabel
    Friend WithEvents SyncCheck As CheckBox
    Friend WithEvents SyncTab As TabPage
    Friend WithEvents DonateLink As LinkLabel
    Friend WithEvents ExcludeList As ListBox
    Friend WithEvents AddButton As Button
    Friend WithEvents RemoveButton As Button
    Friend WithEvents ConfirmCheck As CheckBox
    Friend WithEvents LogoPicture As PictureBox
    Friend WithEvents UpdateCheck As CheckBox
    Friend WithEvents TelemetryCheck As CheckBox
    Friend WithEvents PrivacyTab As TabPage
    Friend WithEvents StartupCheck As CheckBox
    Friend WithEvents PrivacyLink As LinkLabel
    Friend WithEvents TermsLink As LinkLabel
End Class
End Namespace
