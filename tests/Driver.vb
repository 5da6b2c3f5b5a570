Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal windows that the program opens while a test drives it: a message box is kept
''' in Messages and answered Yes, frmErrorInfomation is kept and closed, the folder and file dialogs
''' are confirmed with the next of Paths, and any other window goes to OnForm.
''' </summary>
Public Class Driver
    Implements IDisposable
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Paths As New Queue(Of String)
    Public OnForm As Action(Of Form)
    Private ReadOnly Handled As New HashSet(Of Form)
    Private ReadOnly Hooked As New HashSet(Of Form)
    Private ReadOnly Shown As New Dictionary(Of Form, Date)
    Private WithEvents Ticker As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse Handled.Contains(f) Then Continue For
            Dim dialog As Form = f
            If IsDialog(f) Then
                ' A folder or file dialog lists its folder after it opens: it is confirmed once that
                ' has had time, and again at each tick until it closes.
                If Not Shown.ContainsKey(f) Then Shown(f) = Now
                If Now < Shown(f).AddMilliseconds(300) Then Continue For
            Else
                Handled.Add(f)
            End If
            f.BeginInvoke(New MethodInvoker(Sub() Answer(dialog)))
        Next
    End Sub

    Private Shared Function IsDialog(ByVal f As Form) As Boolean
        Return f.GetType().FullName.StartsWith("System.Windows.Forms.CommonDialog")
    End Function

    Private Sub Answer(ByVal f As Form)
        Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then
            Messages.Add(text.GetValue(f))
            f.DialogResult = DialogResult.Yes
        ElseIf TypeOf f Is frmErrorInfomation Then
            Messages.Add(DirectCast(f, frmErrorInfomation).lblErrInfo.Text)
            f.Close()
        ElseIf IsDialog(f) Then
            If Not f.Visible Then Exit Sub
            If Hooked.Add(f) Then AddHandler f.VisibleChanged, AddressOf Hidden
            Dim name As ComboBox = All(f).OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
            If name IsNot Nothing Then name.Text = Paths.Peek()
            All(f).OfType(Of Button).First(Function(b) {"OK", "Open", "Save"}.Contains(b.Text)).PerformClick()
        ElseIf OnForm IsNot Nothing Then
            OnForm(f)
        End If
    End Sub

    ''' <summary>A file dialog that closes has taken its path.</summary>
    Private Sub Hidden(ByVal sender As Object, ByVal e As EventArgs)
        If DirectCast(sender, Form).Visible Then Exit Sub
        Shown.Remove(sender)
        If Paths.Count > 0 Then Paths.Dequeue()
    End Sub

    Public Shared Function All(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ''' <summary>Raises the Click event of a control or tool-strip item, as a user's click does.</summary>
    Public Shared Sub Click(ByVal target As Object)
        target.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>Lets the message loop run, so timers tick.</summary>
    Public Shared Sub Pump(ByVal milliseconds As Integer)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class

''' <summary>
''' The sample workspace under tests/sample, copied to a new folder for each test and brought to
''' the state that a test needs through the program's own steps.
''' </summary>
Public Module Sample
    Public ReadOnly Property Source As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample")
        End Get
    End Property

    ''' <summary>A new empty folder, so that a dialog opened on it has little to list.</summary>
    Public Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "lms-tests", Guid.NewGuid().ToString("N"))).FullName
    End Function

    Public Function NewWorkspace() As String
        Dim ws As String = NewFolder()
        For Each f As String In Directory.GetFiles(Source, "*", SearchOption.AllDirectories)
            Dim target As String = ws & f.Substring(Source.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        Return ws
    End Function

    ''' <summary>确定工作目录 on a new copy of the sample.</summary>
    Public Function ChooseWorkspace(ByVal main As frmMain, Optional ByVal ws As String = Nothing) As String
        If ws Is Nothing Then ws = NewWorkspace()
        Using d As New Driver
            main.FolderBrowserDialog1.SelectedPath = ws
            Driver.Click(main.tlWorkFolder)
        End Using
        Return ws
    End Function

    ''' <summary>Imports the sample's flow direction, slope and flow accumulation through the menu.</summary>
    Public Function ImportGrids(ByVal main As frmMain) As Driver
        Dim d As New Driver
        For Each item In {Tuple.Create(main.tlImpFDir, "flowdir"), Tuple.Create(main.tlImpSlope, "slope"), Tuple.Create(main.tlImpFacc, "flowacc")}
            d.Paths.Enqueue(Path.Combine(strWrkFol, "grids", item.Item2 & ".asc"))
            Driver.Click(item.Item1)
        Next
        d.Dispose()
        Return d
    End Function

    ''' <summary>Generates the channel grids with thresholds 2 and 4 (a reach per class).</summary>
    Public Sub GenerateRiverCells(Optional ByVal thresholds() As Double = Nothing)
        Dim form As New FrmSetRiverSection
        form.Show()
        For Each t As Double In If(thresholds, {2.0, 4.0})
            form.txtSectionValue.Text = t.ToString
            form.TextBox1.Text = (10 * t).ToString
            Driver.Click(form.btnAdd)
        Next
        Driver.Click(form.btnOK)
    End Sub

    ''' <summary>生成离散数据 of frmImpProperty with the default class values.</summary>
    Public Sub DistributeProperties(ByVal type As frmImpProperty.eImportDataType)
        Dim form As New frmImpProperty
        form.SetControl(type)
        form.Show()
        Driver.Click(form.btnDistribute)
        form.Close()
    End Sub

    ''' <summary>A workspace with every input of a model run in place.</summary>
    Public Function PreparedWorkspace(Optional ByVal ws As String = Nothing) As String
        Dim main As New frmMain
        ws = ChooseWorkspace(main, ws)
        ImportGrids(main)
        GenerateRiverCells()
        DistributeProperties(frmImpProperty.eImportDataType.eLanduse)
        DistributeProperties(frmImpProperty.eImportDataType.eSoilType)
        main.Dispose()
        Return ws
    End Function

    ''' <summary>The values of an ESRI ASCII grid, row by row.</summary>
    Public Function GridValues(ByVal file As String) As Double()
        Return IO.File.ReadAllLines(file.Replace("\", "/")).Skip(6).SelectMany(Function(l) l.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)).Select(Function(v) Double.Parse(v)).ToArray()
    End Function
End Module
