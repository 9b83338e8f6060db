Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Management
Imports App.Resources

Namespace App
Partial Public Class CleanupForm
    Inherits Form

    Private BackupFolder As String
    Private _checkBoxesByName As Hashtable
    Private EntryFileNames As Hashtable
    Private SelectedNames As Hashtable
    Private _iconCache As Hashtable
    Private EntryFields As Hashtable
    Private EntryStatus As Hashtable
    Private _entries As Hashtable
    Private _firstSeen As Hashtable
    Private _logEnabled As Boolean
    Private _includeSubfolders As Boolean
    Private _compactText As Boolean
    Private _forceSingleColumn As Boolean
    Private _compressLogs As Boolean
    Private _dimStaleEntries As Boolean
    Private _maxHistory As Integer
    Private _showGroupHeaders As Boolean
    Private _batchSize As Integer
    Private _infoIcon As Image
    Private _accentColor As Color

    Private Declare Unicode Function SetWindowTheme Lib "uxtheme.dll" (ByVal hWnd As IntPtr, ByVal subAppName As String, ByVal subIdList As String) As Integer

    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" (ByVal rootPath As String, ByRef info As RecycleBinInfo) As Integer

    Public Declare Ansi Function SHQueryRecycleBinA Lib "shell32" (ByVal rootPath As String, ByRef status As RecycleBinStatus) As Integer

    Public Declare Ansi Function SHEmptyRecycleBinA Lib "shell32" (ByVal hWnd As IntPtr, ByVal rootPath As String, ByVal flags As Integer) As Integer

    Private Declare Function FlushFileBuffers Lib "kernel32" (ByVal fileHandle As IntPtr) As Integer

    Private Sub BuildItemControls(ByVal groupName As String)

        LogPanel.Left = 0
        LogPanel.Top = 0
        LogPanel.BackColor = Color.Transparent

        ProgressPanel.BackColor = Color.Transparent
        LogPanel.Width = ProgressPanel.Width - SystemInformation.VerticalScrollBarWidth - 5

        Dim itemCount As Integer

        Dim titleLabel As Label

        Dim columnIndex As Integer

        Dim resetLink As LinkLabel
        Dim sizeLabel As Label
        Dim websiteLink As LinkLabel

        Dim groupInfo() As String
        groupInfo = CallByName(_checkBoxesByName.Item(groupName), StringTable.CachedString626(), CallType.Get, StringTable.CachedString589())

        itemCount = groupInfo(3)

        Dim statsText As String

        Dim twoColumns As Boolean = False
        If itemCount > _batchSize Then
            twoColumns = True
        End If

        If _forceSingleColumn = True Then
            twoColumns = False
        End If

        'a single column gets an extra offset in the left margin
        Dim leftMargin As Integer = 30
        If twoColumns = False Then
            leftMargin = 140
        End If

        Dim rowHeight As Integer = 27
        Dim checkBoxWidth As Integer = 270
        Dim linkWidth As Integer = 90

        Dim firstColumnLeft As Integer = leftMargin

        Dim secondColumnLeft As Integer = 440

        'the spacing between the controls of a row
        Dim spacing As Integer = 2

        Dim topOffset As Integer = 0


        If twoColumns = False Then
            topOffset = 30
            checkBoxWidth = 420
            linkWidth = 140
            firstColumnLeft = leftMargin
            spacing = 3
        End If

        Dim currentTop As Integer
        currentTop = topOffset + 100

        Dim lineBroken As Boolean

        'icon
        Dim iconPicture As New PictureBox
        iconPicture.Name = groupName & StringTable.CachedString627()
        iconPicture.Left = leftMargin
        iconPicture.Top = topOffset
        iconPicture.Width = 70
        iconPicture.Height = 70

        iconPicture.Image = Me.LoadImage(BackupFolder, EntryFileNames.Item(groupName) & StringTable.CachedString619(), 70, 70)
        LogPanel.Controls.Add(iconPicture)
        Me.AddPendingItem(iconPicture)

        'title of the group
        titleLabel = New Label
        titleLabel.Name = groupName & StringTable.CachedString628()
        titleLabel.Left = iconPicture.Left + iconPicture.Width + 15
        titleLabel.Top = topOffset + 7
        titleLabel.Text = groupInfo(1)
        titleLabel.Font = New Font(StringTable.Literal69(), 16)
        titleLabel.AutoSize = False
        titleLabel.Width = 400
        titleLabel.Height = 26
        LogPanel.Controls.Add(titleLabel)
        Me.AddPendingItem(titleLabel)


        'size of the group
        sizeLabel = New Label
        sizeLabel.Name = groupName & StringTable.CachedString629()
        sizeLabel.Width = 200
        sizeLabel.Height = 23
        sizeLabel.Left = iconPicture.Left + iconPicture.Width + 15
        sizeLabel.Top = titleLabel.Top + titleLabel.Height + 10
        sizeLabel.Text = Me.FormatSize(False, SelectedNames.Item(groupName))

        sizeLabel.Font = New Font(StringTable.Literal69(), 12)
        sizeLabel.AutoSize = False
        sizeLabel.BackColor = Color.WhiteSmoke
        sizeLabel.ForeColor = Color.Black

        LogPanel.Controls.Add(sizeLabel)
        AddPendingItem(sizeLabel)

        Dim lastStatus As Integer = AppHelpers.GetIntSetting(StringTable.CachedString612(), groupInfo(1), 0)

        Dim headers As New Hashtable
        headers = _iconCache.Item(groupName)

        columnIndex = 0

        lineBroken = False

        Dim fontSize As Integer = 10
        If _compactText = True Then
            fontSize = 9
        End If

        If headers.ContainsKey(0) And _showGroupHeaders = True Then

            AddHeaderLabel(groupName, iconPicture.Left, currentTop, twoColumns, headers.Item(0))
            currentTop = currentTop + Int(rowHeight * 2)

        End If

        For itemIndex As Integer = 1 To itemCount
            Dim itemKey As String = groupName & StringTable.CachedString630() & itemIndex
            Dim itemFields As Hashtable
            itemFields = EntryFields.Item(itemKey)

            Dim textColor As Color = Color.Black
            statsText = StringTable.Literal0()

            If _includeSubfolders AndAlso (_dimStaleEntries Or _compressLogs) Then
                If _firstSeen.ContainsKey(String.Concat(groupName, StringTable.CachedString631())) = False Then
                    _firstSeen.Add(String.Concat(groupName, StringTable.CachedString631()), AppHelpers.UnixTime())
                End If

                Dim daysSinceFirstSeen As Long = Int((AppHelpers.UnixTime() - _firstSeen.Item(String.Concat(groupName, StringTable.CachedString631()))) / 86400)
                Dim itemSize As Long = GetItemSize(groupName, itemIndex)

                Dim lastCleaned As Long = GetLastCleaned(groupName, itemIndex)

                Dim daysSinceCleaned As Long = Int((AppHelpers.UnixTime() - lastCleaned) / 86400)

                If _compressLogs = True Then
                    statsText = UCase(AppHelpers.Translate(StringTable.CachedString632())) & StringTable.CachedString633() & Me.FormatSize(True, itemSize) & StringTable.CachedString460() & AppHelpers.Translate(StringTable.CachedString634()) & StringTable.CachedString460() & daysSinceFirstSeen & StringTable.CachedString460() & AppHelpers.Translate(StringTable.CachedString458()) & StringTable.CachedString604()
                    If lastCleaned > 0 Then
                        statsText = statsText & UCase(AppHelpers.Translate(StringTable.CachedString635())) & StringTable.CachedString633() & daysSinceCleaned & StringTable.CachedString460() & AppHelpers.Translate(StringTable.CachedString636())
                    Else
                        statsText = statsText & UCase(AppHelpers.Translate(StringTable.CachedString635())) & StringTable.CachedString633() & AppHelpers.Translate(StringTable.CachedString637())
                    End If
                    statsText = statsText & StringTable.CachedString604()
                End If

                If _dimStaleEntries And daysSinceCleaned >= _maxHistory And lastCleaned > 0 Then
                    textColor = Color.Gray
                End If
            End If

            Dim itemCheckBox As New CheckBox
            itemCheckBox.Name = String.Concat(itemKey, StringTable.CachedString638())
            itemCheckBox.Tag = groupName
            itemCheckBox.Font = New Font(StringTable.Literal69(), fontSize, FontStyle.Regular)

            If columnIndex = 0 Then
                itemCheckBox.Left = firstColumnLeft
            Else
                itemCheckBox.Left = secondColumnLeft
            End If
            itemCheckBox.Top = currentTop
            itemCheckBox.Height = 22
            itemCheckBox.Text = itemFields.Item(StringTable.CachedString595())
            itemCheckBox.AutoSize = False
            itemCheckBox.Width = checkBoxWidth
            itemCheckBox.ForeColor = textColor
            itemCheckBox.TextAlign = ContentAlignment.MiddleLeft

            If IsItemSelected(itemKey) Then
                itemCheckBox.Checked = True
            Else
                itemCheckBox.Checked = False
            End If

            itemCheckBox.BackColor = Color.WhiteSmoke
            AddHandler itemCheckBox.CheckedChanged, AddressOf OnEntryChecked
            LogPanel.Controls.Add(itemCheckBox)
            Me.AddPendingItem(itemCheckBox)

            If _logEnabled Then
                Dim tooltipExtra As String

                tooltipExtra = StringTable.Literal0()

                Dim lastScanned As Long
                lastScanned = AppHelpers.GetSetting(StringTable.CachedString639(), itemKey, 0)

                If lastScanned > 0 Then
                    tooltipExtra = UCase(AppHelpers.Translate(StringTable.CachedString640())) & StringTable.CachedString633() & Int((AppHelpers.UnixTime() - lastScanned) / 86400) & StringTable.CachedString460() & AppHelpers.Translate(StringTable.CachedString636()) & StringTable.CachedString604()
                End If

                Dim itemToolTip As New ToolTip

                itemToolTip.AutoPopDelay = 30000
                itemToolTip.UseAnimation = False

                itemToolTip.UseFading = False
                itemToolTip.ShowAlways = True

                itemToolTip.IsBalloon = True
                itemToolTip.ToolTipIcon = ToolTipIcon.None
                itemToolTip.ToolTipTitle = itemFields.Item(StringTable.CachedString595())
                itemToolTip.SetToolTip(itemCheckBox, UCase(AppHelpers.Translate(StringTable.CachedString641())) & StringTable.CachedString633() & itemFields.Item(StringTable.CachedString642()) & StringTable.CachedString643() & AppHelpers.Translate(StringTable.CachedString644()) & StringTable.CachedString645() & itemIndex & StringTable.CachedString604() & itemFields.Item(StringTable.CachedString646()) & StringTable.CachedString647() & StringTable.CachedString604() & statsText & tooltipExtra)
                Me.AddPendingItem(itemToolTip)

            End If

            Dim sizeLink As New LinkLabel
            sizeLink.Name = String.Concat(itemKey, StringTable.CachedString648())
            sizeLink.Left = itemCheckBox.Left + itemCheckBox.Width + spacing
            sizeLink.Top = currentTop
            sizeLink.Font = New Font(StringTable.Literal69(), fontSize)
            sizeLink.Text = Me.GetStatusText(itemKey)
            sizeLink.Width = linkWidth
            sizeLink.Height = itemCheckBox.Height
            sizeLink.AutoSize = False

            If itemFields.Item(StringTable.CachedString649()) = StringTable.Literal75() Then
                sizeLink.BackColor = Color.LightYellow
            Else
                sizeLink.BackColor = Color.Gainsboro
            End If

            sizeLink.Tag = itemKey
            sizeLink.LinkColor = Color.Black
            sizeLink.TextAlign = ContentAlignment.MiddleRight
            AddHandler sizeLink.LinkClicked, AddressOf OnHelpLinkClicked

            LogPanel.Controls.Add(sizeLink)
            Me.AddPendingItem(sizeLink)

            Dim infoPicture As New PictureBox
            infoPicture.Name = String.Concat(itemKey, StringTable.CachedString650())
            infoPicture.Tag = itemKey
            infoPicture.Left = sizeLink.Left + sizeLink.Width + spacing
            infoPicture.Top = currentTop + 3
            infoPicture.Width = 16
            infoPicture.Height = 16
            infoPicture.Cursor = Cursors.Hand
            infoPicture.Image = _infoIcon

            If EntryStatus.Item(itemKey) = EntryState.NotFound Or EntryStatus.Item(itemKey) = EntryState.Empty Or EntryStatus.Item(itemKey) = EntryState.Disabled Or EntryStatus.Item(itemKey) = EntryState.Locked Or EntryStatus.Item(itemKey) = EntryState.AccessDenied Or EntryStatus.Item(itemKey) = EntryState.Skipped Then
                infoPicture.Visible = False
            Else
                infoPicture.Visible = True
            End If
            AddHandler infoPicture.Click, AddressOf SelectItemFromTag

            LogPanel.Controls.Add(infoPicture)
            Me.AddPendingItem(infoPicture)

            'handle line break and display of global title
            lineBroken = False
            If twoColumns = True Then
                columnIndex = columnIndex + 1
                If columnIndex = 2 Then
                    columnIndex = 0
                    currentTop = currentTop + rowHeight
                    lineBroken = True
                End If
            Else
                currentTop = currentTop + rowHeight
                lineBroken = True
            End If

            If headers.ContainsKey(itemIndex) And _showGroupHeaders = True Then

                If lineBroken = True Then
                    currentTop = currentTop + rowHeight
                Else
                    currentTop = currentTop + Int(rowHeight * 2)
                End If

                AddHeaderLabel(groupName, iconPicture.Left, currentTop, twoColumns, headers.Item(itemIndex))
                currentTop = currentTop + Int(rowHeight * 2)
                columnIndex = 0
            End If


        Next

        If lineBroken = True Then
            currentTop = currentTop + rowHeight
        Else
            currentTop = currentTop + rowHeight * 2
        End If

        'title for scan errors
        If _includeSubfolders = True Then
            Dim totalSize As Long = 0
            For Each entry As DictionaryEntry In _entries
                If entry.Key.ToString.StartsWith(String.Concat(groupName, StringTable.CachedString630())) Then
                    totalSize = totalSize + entry.Value
                End If
            Next

            Dim errorsLabel As New Label
            errorsLabel.Name = String.Concat(groupName, StringTable.CachedString651())
            errorsLabel.Height = 23
            errorsLabel.Left = leftMargin
            errorsLabel.Top = currentTop
            errorsLabel.Text = StringTable.CachedString652()
            errorsLabel.Font = New Font(StringTable.Literal69(), 10)
            errorsLabel.AutoSize = True
            errorsLabel.ForeColor = Color.DimGray
            LogPanel.Controls.Add(errorsLabel)
            AddPendingItem(errorsLabel)

            currentTop = currentTop + errorsLabel.Height + 5

        End If

        websiteLink = New LinkLabel
        websiteLink.Name = String.Concat(groupName, StringTable.CachedString653())
        websiteLink.Height = 23
        websiteLink.Left = leftMargin
        websiteLink.Top = currentTop
        websiteLink.Text = AppHelpers.Translate(StringTable.CachedString654())
        websiteLink.Font = New Font(StringTable.Literal69(), 10)
        websiteLink.AutoSize = True
        websiteLink.LinkColor = Color.Black
        websiteLink.Tag = groupName
        AddHandler websiteLink.LinkClicked, AddressOf OpenTargetEight
        LogPanel.Controls.Add(websiteLink)
        AddPendingItem(websiteLink)

        currentTop = currentTop + websiteLink.Height + 5

        resetLink = New LinkLabel
        resetLink.Name = String.Concat(groupName, StringTable.CachedString655())
        resetLink.Height = 23
        resetLink.Left = leftMargin
        resetLink.Top = currentTop
        resetLink.Text = AppHelpers.Translate(StringTable.CachedString656())
        resetLink.Font = New Font(StringTable.Literal69(), 10)
        resetLink.AutoSize = True
        resetLink.LinkColor = Color.Black
        resetLink.Tag = groupName
        AddHandler resetLink.LinkClicked, AddressOf OnResetLinkClicked
        LogPanel.Controls.Add(resetLink)
        AddPendingItem(resetLink)

        currentTop = currentTop + resetLink.Height + 5

        LogPanel.Height = currentTop + rowHeight * 2
    End Sub

    Private Sub AddHeaderLabel(ByVal groupName As String, ByVal leftPos As Integer, ByVal topPos As Integer, ByVal twoColumns As Boolean, ByVal headerText As String)

        Try
            Dim headerLabel As New Label
            headerLabel.Name = groupName & StringTable.CachedString657()
            headerLabel.Height = 23
            headerLabel.Left = leftPos
            headerLabel.Top = topPos
            headerLabel.Text = headerText
            headerLabel.Font = New Font(StringTable.Literal69(), 12, FontStyle.Bold)
            headerLabel.ForeColor = Color.DimGray
            headerLabel.AutoSize = True
            LogPanel.Controls.Add(headerLabel)
            Me.AddPendingItem(headerLabel)

            Dim separator As New Panel
            separator.Name = groupName & StringTable.CachedString658()
            separator.Height = 1

            If twoColumns Then
                separator.Width = 770
            Else
                separator.Width = 560
            End If

            separator.Left = leftPos
            separator.Top = headerLabel.Top + headerLabel.Height + 5
            separator.BackColor = _accentColor
            LogPanel.Controls.Add(separator)
            Me.AddPendingItem(separator)
        Catch ex As Exception
            AppHelpers.WriteLog(StringTable.CachedString659(), ex.Message)
        End Try
    End Sub

    Private Sub OpenTargetOne(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        AppHelpers.OpenUrl(AppHelpers.GetUrl(StringTable.CachedString611()))
    End Sub

    Private Sub OpenTargetTwo(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        AppHelpers.OpenUrl(AppHelpers.GetUrl(StringTable.CachedString611()))
    End Sub

    Private Sub OpenTargetThree(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        AppHelpers.OpenUrl(AppHelpers.GetUrl(StringTable.CachedString611()))
    End Sub

    Private Sub OpenTargetFour(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        AppHelpers.OpenUrl(AppHelpers.GetUrl(StringTable.CachedString660()))
    End Sub

    Private Sub OpenTargetFive(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        AppHelpers.OpenUrl(AppHelpers.GetUrl(StringTable.CachedString661()))
    End Sub

    Private Sub OpenTargetSix(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        AppHelpers.OpenUrl(AppHelpers.GetUrl(StringTable.CachedString662()))
    End Sub

    Private Sub OpenTargetSeven(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        AppHelpers.OpenUrl(AppHelpers.GetUrl(StringTable.CachedString663()))
    End Sub

    Private Sub OpenTargetEight(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        AppHelpers.OpenUrl(AppHelpers.GetUrl(StringTable.CachedString664()))
    End Sub

    Private Function CheckIfNoEntries(ByVal key As String, ByVal target As CheckBox) As Boolean
        If AppHelpers.GetSetting(StringTable.Literal73(), key, StringTable.Literal0()).Length = 0 Then
            target.Checked = True
            Return True
        End If
        target.Checked = False
        Return False
    End Function

    Private Function CheckIfEntryEquals(ByVal key As String, ByVal target As CheckBox) As Boolean
        If AppHelpers.GetSetting(StringTable.Literal73(), key, StringTable.Literal0()) = StringTable.Literal75() Then
            target.Checked = True
            Return True
        End If
        target.Checked = False
        Return False
    End Function

End Class
End Namespace
