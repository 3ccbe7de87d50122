Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Checks the window without a site: its startup images, icon and default folders, the two Change
''' buttons with their folder dialog, and the link label. Choose clicks a button through BeginInvoke
''' so the modal folder dialog can open without blocking the test thread. It drives the dialog's
''' tree on the dialog's own thread, and EndInvoke then waits for the click handler to finish. The
''' link test sets the BROWSER variable to a small shell script that writes its arguments to a file,
''' so the opened address can be read back.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub OpensWithResourcesAndDefaults()
        Using window As New Window()
            Dim picture As PictureBox = CType(window.Control("PictureBox1"), PictureBox)
            Dim resources As New Resources.ResourceManager("renvato.Resources", GetType(Form1).Assembly)
            ' The sizes are compared rather than the images themselves.
            Assert.Equal(resources.GetObject("12").Size, picture.Image.Size)
            Assert.Equal(resources.GetObject("youtube_logo_standard_againstblack").Size, picture.BackgroundImage.Size)
            Assert.Equal(16, window.Form.Icon.Width)
            Assert.Equal("C:\", window.Text("txtlc"))
            Assert.Equal("C:\CVTD", window.Text("txtclc"))
            ' The stop button starts disabled until a download runs.
            Assert.False(window.Control("Button2").Enabled)
        End Using
    End Sub

    ' Clicks a Change button and, in the folder dialog it opens, picks the folder named name in the
    ' home folder (Personal in the dialog's tree), then clicks answer (OK or Cancel).
    Private Shared Sub Choose(ByVal window As Window, ByVal button As String, ByVal name As String, ByVal answer As String)
        Dim clicked As IAsyncResult = window.Form.BeginInvoke(New MethodInvoker(Sub() CType(window.Form.Controls(button), Button).PerformClick()))
        ' The dialog's window type is matched by name, on whichever thread opened it.
        Dim dialog As Form = Window.WaitForForm("DialogForm")
        dialog.Invoke(New MethodInvoker(Sub()
                                            Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().Single()
                                            Dim home As TreeNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Personal")
                                            home.Expand()
                                            tree.SelectedNode = home.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = name)
                                            ' The button is picked by its text, OK or Cancel.
                                            dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = answer).PerformClick()
                                        End Sub))
        ' Waits until the click handler has returned, so the text box has been updated before the
        ' assertion.
        window.Form.EndInvoke(clicked)
    End Sub

    <Theory>
    <InlineData("Button4", "txtlc")>
    <InlineData("Button5", "txtclc")>
    Public Sub ChangeTakesTheChosenFolder(ByVal button As String, ByVal box As String)
        Dim home As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' Naming the folder after the button keeps the two theory rows from sharing folders.
        Dim chosen As DirectoryInfo = Directory.CreateDirectory(Path.Combine(home, "renvato-test-" & button))
        Dim other As DirectoryInfo = Directory.CreateDirectory(chosen.FullName & "-other")
        Try
            Using window As New Window()
                Choose(window, button, chosen.Name, "OK")
                Assert.Equal(chosen.FullName, window.Text(box))
                ' Cancel must leave the folder chosen with OK in place.
                Choose(window, button, other.Name, "Cancel")
                Assert.Equal(chosen.FullName, window.Text(box))
            End Using
        Finally
            ' The finally block removes both folders even when an assertion fails.
            ' Directory.Delete without recursion needs them to be empty.
            chosen.Delete()
            other.Delete()
        End Try
    End Sub

    <Fact>
    Public Sub LinkOpensTheWebsite()
        Dim browser As String = Path.GetTempFileName()
        Dim reached As String = browser & ".reached"
        ' The script writes all its arguments to the reached file.
        File.WriteAllText(browser, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & reached & """" & vbLf)
        Process.Start("chmod", "+x " & browser).WaitForExit()
        ' The test expects opening the link to run the program named in BROWSER, which here is the
        ' script.
        Environment.SetEnvironmentVariable("BROWSER", browser)
        Using window As New Window()
            Dim link As Control = window.Control("LinkLabel1")
            ' Control.OnClick is protected, so it is called through reflection on the window
            ' thread, in place of a user's click.
            window.OnWindow(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {EventArgs.Empty}))
            Dim deadline As Date = Date.Now.AddSeconds(30)
            ' AndAlso binds tighter than OrElse, so the loop stops when the file exists with text
            ' or when 30 s have passed. The text check allows for the file being created before
            ' the script writes to it.
            Do Until File.Exists(reached) AndAlso File.ReadAllText(reached) <> "" OrElse Date.Now > deadline
                Threading.Thread.Sleep(50)
            Loop
            Assert.Contains("www.videodownloads.example", File.ReadAllText(reached))
        End Using
        File.Delete(browser)
        File.Delete(reached)
    End Sub
End Class
