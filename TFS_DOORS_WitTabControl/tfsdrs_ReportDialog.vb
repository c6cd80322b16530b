''' <summary>
''' A report window whose progress bar and label are driven by a long-running operation through
''' ProgressInit, repeated ProgressStep calls and ProgressClose. The cancel target passed to the
''' constructor is held late-bound, and the Cancel button forwards to its doCancel method. Once
''' loaded, the form keeps itself on top, and OK just closes it.
''' </summary>
Public Class tfsdrs_ReportDialog

    ''' <summary>
    ''' Late-bound: the object stored here must expose a parameterless doCancel method, or the call
    ''' in doCancel fails at run time.
    ''' </summary>
    Public obj As Object

    Public Sub New(ByRef cancelObj As Object)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        obj = cancelObj
        Me.tfsdrs_ReportMsgBox.Text = ""
    End Sub

    Public Sub doCancel()
        If Not obj Is Nothing Then
            obj.doCancel()
        Else
            myMsgBox("Unable to Call Cancel...")
        End If
    End Sub

    Public Sub ProgressInit(ByRef progMessage As String, ByVal startVal As Integer, ByVal size As Integer, ByVal increment As Integer)

        Me.tfsdrsMenu_ProgressBar1.Visible = True
        Me.tfsdrs_ProgressLabel1.Visible = True
        Me.tfsdrs_ProgressLabel1.Text = ""


        ' Maximum is set before Value so that startVal is checked against the new range; a Value
        ' outside the bar's range throws.
        Me.tfsdrsMenu_ProgressBar1.Maximum = size
        Me.tfsdrsMenu_ProgressBar1.Step = increment
        Me.tfsdrsMenu_ProgressBar1.Value = startVal
        Me.tfsdrsMenu_ProgressBar1.Show()

    End Sub

    Public Sub ProgressStep()
        Dim maxIt As Integer
        Dim iCnt As Integer

        ' Total count shown in the label; for example, size 100 and increment 10 gives 10. The
        ' increment must be non-zero.
        maxIt = CInt(Me.tfsdrsMenu_ProgressBar1.Maximum / Me.tfsdrsMenu_ProgressBar1.Step)

        iCnt = 0
        Me.tfsdrsMenu_ProgressBar1.PerformStep()

        ' After the first step from 0 with step 10, Value is 10 and the label reads "1 of 10";
        ' PerformStep stops at Maximum, so extra calls keep showing the last count.
        iCnt = Me.tfsdrsMenu_ProgressBar1.Value / Me.tfsdrsMenu_ProgressBar1.Step
        Me.tfsdrs_ProgressLabel1.Text = iCnt.ToString + " of " + maxIt.ToString
        ' Refresh repaints the label immediately instead of waiting for the next paint message.
        Me.tfsdrs_ProgressLabel1.Refresh()

    End Sub

    Public Sub ProgressClose()
        Me.tfsdrs_ProgressLabel1.Text = ""
        Me.tfsdrsMenu_ProgressBar1.Value = 0
        Me.tfsdrsMenu_ProgressBar1.Hide()
        Me.tfsdrsMenu_ProgressBar1.Visible = False
        Me.tfsdrs_ProgressLabel1.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("cancelled...")
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub

    Private Sub tfsdrs_ReportDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.tfsdrs_ProgressLabel1.Text = ""
        Me.TopMost = True
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        doCancel()
    End Sub

End Class
