Imports System.Reflection

''' <summary>
''' frmMain as a user has it: created and shown on the test's thread, the board's port chosen.
''' A WinForms Timer answers its message boxes (under Mono each is a form in Application.OpenForms)
''' and keeps their texts, and types HexFile into the Program button's file dialog (or cancels it
''' when HexFile is "").
''' </summary>
Friend Class Window
    Friend Shared ReadOnly DefaultsFile As String = IO.Path.Combine(Application.StartupPath, "VGA.txt")
    Friend ReadOnly Main As frmMain
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>The button that answers a Yes/No message.</summary>
    Friend Reply As String = "Yes"
    Friend HexFile As String
    Private ReadOnly Answered As New HashSet(Of Form)
    Private WithEvents Answerer As New Timer With {.Interval = 50}

    ''' <summary>The window of the test that runs; the windows of earlier tests answer nothing.</summary>
    Private Shared Latest As Window

    Friend Sub New(Optional ByVal choosePort As Boolean = True)
        If Latest IsNot Nothing Then Latest.Answerer.Stop()
        Latest = Me
        Answerer.Start()
        Main = New frmMain()
        Main.Show()
        Pump()
        If choosePort Then
            Main.cmbPort.SelectedIndex = 0
            Pump()
        End If
    End Sub

    Friend Sub ShowTab(ByVal page As TabPage)
        Main.tabRegisters.SelectedTab = page
        Pump()
    End Sub

    ''' <summary>Lets the window handle what is pending, as an idle window would.</summary>
    Friend Shared Sub Pump(Optional ByVal ms As Integer = 100)
        Dim Until As Date = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Date.Now < Until
    End Sub

    Friend Shared Function Boxes(ByVal panel As Panel) As String()
        Return panel.Controls.OfType(Of TextBox)().Select(Function(b) b.Text).ToArray()
    End Function

    Friend Shared Function Labels(ByVal panel As Panel) As String()
        Return panel.Controls.OfType(Of Label)().Select(Function(l) l.Text).ToArray()
    End Function

    Friend Shared Sub SetBoxes(ByVal panel As Panel, ByVal ParamArray values As String())
        Dim Found As TextBox() = panel.Controls.OfType(Of TextBox)().ToArray()
        For i As Integer = 0 To values.Length - 1
            Found(i).Text = values(i)
        Next
    End Sub

    ''' <summary>A click while the board is off the line; it is back on the line afterwards.</summary>
    Friend Shared Sub ClickUnplugged(ByVal button As Button)
        DriveBoard.Current.Unplugged = True
        Try
            button.PerformClick()
        Finally
            DriveBoard.Current.Unplugged = False
        End Try
    End Sub

    ''' <summary>A click on the slider's right arrow.</summary>
    Friend Shared Sub SmallIncrement(ByVal slider As ScrollBar)
        GetType(ScrollBar).GetMethod("SmallIncrement", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(slider, Nothing)
        Pump()
    End Sub

    Private Shared Function Field(ByVal owner As Object, ByVal name As String, Optional ByVal declaring As Type = Nothing) As Object
        Return If(declaring, owner.GetType()).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles Answerer.Tick
        For Each Shown As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Its buttons come once the box is laid out.
            Dim Choice As Button = Shown.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "OK" OrElse b.Text = Reply)
            If Shown.GetType().Name = "MessageBoxForm" AndAlso Choice IsNot Nothing AndAlso Answered.Add(Shown) Then
                Messages.Add(CStr(Field(Shown, "msgbox_text")))
                Choice.PerformClick()
            End If
        Next
        If HexFile IsNot Nothing AndAlso CType(Field(Main.OpenFileDialog1, "form", GetType(FileDialog)), Form).Visible Then
            CType(Field(Main.OpenFileDialog1, "fileNameComboBox", GetType(FileDialog)), ComboBox).Text = HexFile
            Dim Choice As String = If(HexFile = "", "cancelButton", "openSaveButton")
            HexFile = Nothing
            CType(Field(Main.OpenFileDialog1, Choice, GetType(FileDialog)), Button).PerformClick()
        End If
    End Sub
End Class
