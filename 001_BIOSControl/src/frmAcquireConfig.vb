''' <summary>
''' Lets the user edit the interval, run count and infinite flag of an ACQUIRE_PARAMETERS value. The
''' caller sets mAcquireParameters before showing the form, Load copies it into the controls, Set
''' copies the controls back and closes, and the caller then reads the property. Cancel closes
''' without copying the boxes back.
''' </summary>
Public Class frmAcquireConfig
    Private mAcquire As frmMain.ACQUIRE_PARAMETERS

    Public Property mAcquireParameters() As frmMain.ACQUIRE_PARAMETERS
        Get
            Return mAcquire
        End Get
        Set(ByVal value As frmMain.ACQUIRE_PARAMETERS)
            mAcquire = value
        End Set
    End Property
    Private Sub Fm_AcquireConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DispParameter() '使用しているnumericaltextboxインスタンスの初期化時に既定値として保持している値が3/30のスコープ外で指定不可のため毎度設定が必要
    End Sub

    Private Sub Button_Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Set.Click
        SetParameter()
        Me.Close()

    End Sub
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes infinite_flag at once, so the flag changes even if the form is cancelled. When
    ''' DispParameter sets Checked to a different value, this handler runs and disables the run
    ''' count box for an infinite run.
    ''' </summary>
    Private Sub CheckBox_Infinite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Infinite.CheckedChanged
        mAcquire.infinite_flag = CheckBox_Infinite.Checked
        If mAcquire.infinite_flag Then
            NTextBox_RunCount.Enabled = False
        Else
            NTextBox_RunCount.Enabled = True
        End If
    End Sub

    Private Sub DispParameter()
        NTextBox_Interval.TextInt = mAcquire.interval
        NTextBox_RunCount.TextInt = mAcquire.run_count
        CheckBox_Infinite.Checked = mAcquire.infinite_flag
    End Sub

    Private Sub SetParameter()
        mAcquire.interval = NTextBox_Interval.TextInt
        mAcquire.run_count = NTextBox_RunCount.TextInt
        mAcquire.infinite_flag = CheckBox_Infinite.Checked
    End Sub

End Class
