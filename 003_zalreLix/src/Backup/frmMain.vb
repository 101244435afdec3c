' Edits the settings of the Backup service and keeps that service running. On load, the form
' checks registration, fills its fields and directory list from backup.xml in the application
' folder, then starts or resumes the Windows service named "Backup". Save writes the same layout
' that Load reads and then ends the program. AddDirectory keeps the list free of overlapping
' paths.
Imports System.Collections.Specialized

Imports System.ServiceProcess

Imports System.Xml

Imports zalreLix.Common

Namespace Backup
    Public Class frmMain

        ''' <summary>
        ''' Set by CheckRegistration, both at load and after the Register dialog closes.
        ''' </summary>
        Private blnRegistered As Boolean = False

        Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' This turns off the cross-thread check for every control in the process, not just
            ' this form.
            Control.CheckForIllegalCrossThreadCalls = False

            CheckRegistration()

            Dim xtr As XmlTextReader = Nothing

            Try
                ' Read in current FTP settings
                Dim sc As New StringCollection

                ' The file is looked up beside the executable, not in the working directory.
                xtr = New XmlTextReader(IO.Path.Combine(Application.StartupPath, "backup.xml"))
                ' With no resolver, no external DTD or entity is fetched while reading.
                xtr.XmlResolver = Nothing

                ' With the layout Save writes, which has no whitespace, this leaves the reader on
                ' the ftpserver element, so the attribute reads below apply to it.
                xtr.ReadStartElement("backup")

                If xtr.MoveToAttribute("computername") Then
                    ' ReadAttributeValue steps onto the attribute's text node, whose Value is the
                    ' attribute text. A missing attribute leaves its textbox as it was.
                    xtr.ReadAttributeValue()
                    txtComputerName.Text = xtr.Value
                End If

                If xtr.MoveToAttribute("serveraddress") Then
                    xtr.ReadAttributeValue()
                    txtServerName.Text = xtr.Value
                End If

                If xtr.MoveToAttribute("username") Then
                    xtr.ReadAttributeValue()
                    txtUsername.Text = xtr.Value
                End If

                If xtr.MoveToAttribute("password") Then
                    xtr.ReadAttributeValue()
                    txtPassword.Text = xtr.Value
                End If

                ' The reader must be back on the element before ReadStartElement can test its
                ' name.
                xtr.MoveToElement()

                ' Parse out list of directories to backup
                xtr.ReadStartElement("ftpserver")
                xtr.ReadStartElement("directories")

                ' Text nodes are the contents of each directory element. The loop stops at the
                ' node named "directories", the closing tag of the list.
                Do While xtr.Read()
                    If xtr.Name = "directories" Then
                        Exit Do
                    End If

                    If xtr.NodeType = XmlNodeType.Text Then
                        sc.Add(xtr.Value)
                    End If
                Loop

                xtr.Close()
                xtr = Nothing

                ' Add directories to list
                Dim strEntry As String

                ' The list is filled only after the whole file has been read, so a read that fails
                ' partway adds no directories, though some textboxes may already be filled.
                For Each strEntry In sc
                    lstDirectories.Items.Add(strEntry)
                Next

                sc = Nothing
            Catch exError As Exception
                ' A file that does not read to the end is let go, so Save can write it again.
                If xtr IsNot Nothing Then xtr.Close()
            End Try

            Try
                ' Make sure the Backup service is running
                Dim scBackup As New ServiceController("Backup")

                ' Other states, such as Running or a pending state, are left alone. Continue and
                ' Start only send the request and do not wait for the service.
                Select Case scBackup.Status
                    Case ServiceControllerStatus.Paused
                        scBackup.Continue()
                    Case ServiceControllerStatus.Stopped
                        scBackup.Start()
                End Select
            Catch exError As Exception
                ' Any exception from reading the status or from the start request lands here, and
                ' End stops the process at once.
                MsgBox("The Backup service on this computer could not be found.  Please reinstall Backup.", MsgBoxStyle.Critical, "Fatal Error")
                End
            End Try
        End Sub

        Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
            ' The button and the File menu item share this path.
            AddDirectory()
        End Sub

        Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
            ' SelectedIndex is -1 when nothing is selected, so the click then does nothing.
            If lstDirectories.SelectedIndex > -1 Then
                lstDirectories.Items.RemoveAt(lstDirectories.SelectedIndex)
            End If
        End Sub

        Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
            ' Messages are collected so the user sees every missing field at once, not one per
            ' click.
            Dim strError As String = ""

            ' Prepare errors
            If txtComputerName.Text = "" Then strError &= "You must enter a computer name." & vbCrLf
            If txtServerName.Text = "" Then strError &= "You must enter the address of your FTP backup server." & vbCrLf
            If txtUsername.Text = "" Then strError &= "You must enter your username for the FTP backup server." & vbCrLf
            If txtPassword.Text = "" Then strError &= "You must enter your password for the FTP backup server." & vbCrLf
            If lstDirectories.Items.Count = 0 Then strError &= "You must select at least one directory to backup." & vbCrLf

            ' Display errors if applicable
            If strError.Length > 0 Then
                MsgBox(strError)
                Exit Sub
            End If

            ' Write setup file
            Dim xtw As New XmlTextWriter(IO.Path.Combine(Application.StartupPath, "backup.xml"), Nothing)

            xtw.WriteStartElement("backup")
            ' The four settings go on ftpserver as attributes. Since it has no content, it closes
            ' as an empty element, right after the backup start tag where Load expects it.
            xtw.WriteStartElement("ftpserver")
            xtw.WriteAttributeString("computername", txtComputerName.Text)
            xtw.WriteAttributeString("serveraddress", txtServerName.Text)
            xtw.WriteAttributeString("username", txtUsername.Text)
            xtw.WriteAttributeString("password", txtPassword.Text)
            xtw.WriteEndElement()
            xtw.WriteStartElement("directories")

            Dim strEntry As String

            ' Each list entry becomes the text of its own directory element. WriteString escapes
            ' characters such as & and <.
            For Each strEntry In lstDirectories.Items
                xtw.WriteStartElement("directory")
                xtw.WriteString(strEntry)
                xtw.WriteEndElement()
            Next

            ' These close directories, then backup.
            xtw.WriteEndElement()
            xtw.WriteEndElement()

            ' After the file is closed, the program ends without returning to the form.
            xtw.Flush()
            xtw.Close()
            xtw = Nothing

            End
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            End
        End Sub

        Private Sub mnuFileAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileAdd.Click
            AddDirectory()
        End Sub

        Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
            End
        End Sub

        Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
            Dim dlgHelpAbout As New dlgAbout

            ' Shown modally, so the main form waits until the dialog closes.
            dlgHelpAbout.ShowDialog()

            dlgHelpAbout = Nothing
        End Sub

        Private Sub mnuHelpLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpLicense.Click
            ' The relative name resolves against the current working directory, and the file opens
            ' in whatever the shell associates with .txt files.
            Diagnostics.Process.Start("license.txt")
        End Sub

        Private Sub mnuHelpReadMe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpReadMe.Click
            Diagnostics.Process.Start("readme.txt")
        End Sub

        Private Sub mnuHelpRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpRegister.Click
            Dim dlgRegister As New frmRegister("Backup")

            dlgRegister.ShowDialog()

            dlgRegister = Nothing

            ' Rechecked so the Register item hides as soon as registration succeeds.
            CheckRegistration()
        End Sub

        Private Sub CheckRegistration()
            ' Uses the same product name, "Backup", that the Register dialog receives.
            Dim rRegistrar As New Registration("Backup")

            If rRegistrar.CheckRegistration() Then
                blnRegistered = True
                mnuHelpRegister.Visible = False
            Else
                blnRegistered = False
                mnuHelpRegister.Visible = True
            End If

            rRegistrar = Nothing
        End Sub

        Public Sub AddDirectory()
            If fbdOpen.ShowDialog() = DialogResult.OK Then
                Dim strDir As String
                ' Trimming and then appending one separator gives every path exactly one trailing
                ' separator. A root such as C:\ stays C:\, and C:\Docs becomes C:\Docs\.
                Dim strSelected As String = fbdOpen.SelectedPath.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar

                For Each strDir In lstDirectories.Items
                    ' Listed entries are normalized the same way on each pass, because the list
                    ' stores paths as picked.
                    Dim strListed As String = strDir.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar

                    ' The check is by path, in both directions, with each path ending in a
                    ' separator: picking C:\Docs\Work while C:\Docs is listed is refused, and so is
                    ' picking C:\Docs while C:\Docs\Work is listed, but C:\Docs2 is not.
                    If strSelected.StartsWith(strListed) Then
                        MsgBox("This directory is already included under " & strDir & "." & vbCrLf & vbCrLf & "Remove this directory to proceed.")
                        Exit Sub
                    ElseIf strListed.StartsWith(strSelected) Then
                        MsgBox("This directory includes the already selected directory " & strDir & "." & vbCrLf & vbCrLf & "Remove this directory to proceed.")
                        Exit Sub
                    End If
                Next

                ' The path is stored as picked, without the added separator.
                lstDirectories.Items.Add(fbdOpen.SelectedPath)
            End If
        End Sub
    End Class
End Namespace
