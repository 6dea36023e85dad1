''' <summary>
''' A settings dialog that exposes its controls as properties: the caller sets them, shows the
''' dialog, and reads them back after OK. Setters drop out-of-range numbers silently, so the control
''' keeps its previous value. Each volume has a NumericUpDown and a TrackBar kept equal in both
''' directions. The timing pair instead differs by a fixed offset of 32.
''' </summary>
Public Class FormSetting
#Region "プロパティ"
    '100%の時を50とする

    Public Property Mp3Volume50 As Int64
        Get
            ' The control's Decimal value is narrowed to Int64 on return.
            Return NumericUpDownMp3Volume.Value
        End Get
        Set(ByVal value As Int64)
            ' Values outside Minimum..Maximum are ignored rather than clamped. This avoids the
            ' exception a NumericUpDown throws for out-of-range values.
            If (value >= NumericUpDownMp3Volume.Minimum) Then
                If (value <= NumericUpDownMp3Volume.Maximum) Then
                    NumericUpDownMp3Volume.Value = value
                End If
            End If
        End Set
    End Property

    Public Property MidiVolume50 As Int64
        Get
            Return NumericUpDownNotesVolume.Value
        End Get
        Set(ByVal value As Int64)
            If (value >= NumericUpDownNotesVolume.Minimum) Then
                If (value <= NumericUpDownNotesVolume.Maximum) Then
                    NumericUpDownNotesVolume.Value = value
                End If
            End If
        End Set
    End Property

    Public Property Mml2MidLogFileName As String
        Get
            Return TextBoxMml2MidLogFileName.Text
        End Get
        Set(ByVal value As String)
            TextBoxMml2MidLogFileName.Text = value
        End Set
    End Property

    Public Property TimingForOutputMidi As Integer
        Get
            ' Returns the raw track position, which is the displayed timing plus 32. For example,
            ' a shown 0 is returned as 32.
            Return TrackBarTiming.Value
        End Get
        Set(ByVal value As Integer)
            ' Expects track units (displayed timing plus 32). An out-of-range value leaves the
            ' slider unchanged.
            If value >= TrackBarTiming.Minimum Then
                If (value <= TrackBarTiming.Maximum) Then
                    TrackBarTiming.Value = value
                End If
            End If
        End Set
    End Property

    Public Property EditingByKeyboardIsEnabled As Boolean
        Get
            Return CheckBoxEditingByKeyboardIsEnabled.Checked
        End Get
        Set(ByVal value As Boolean)
            CheckBoxEditingByKeyboardIsEnabled.Checked = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        ' Setting DialogResult is what lets the caller's ShowDialog report OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NumericUpDownMp3Volume_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMp3Volume.ValueChanged
        ' The number box drives the slider, so a volume set through the property also moves the
        ' slider. The equality guard skips redundant assignments.
        If TrackBarMp3Volume.Value <> CInt(NumericUpDownMp3Volume.Value) Then
            TrackBarMp3Volume.Value = NumericUpDownMp3Volume.Value
        End If
    End Sub

    Private Sub NumericUpDownNotesVolume_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownNotesVolume.ValueChanged
        If TrackBarNotesVolume.Value <> CInt(NumericUpDownNotesVolume.Value) Then
            TrackBarNotesVolume.Value = NumericUpDownNotesVolume.Value
        End If
    End Sub

    ''' <summary>
    ''' Scroll fires only for user movement, so slider changes made in code do not echo back here.
    ''' </summary>
    Private Sub TrackBarMp3Volume_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarMp3Volume.Scroll
        If NumericUpDownMp3Volume.Value <> TrackBarMp3Volume.Value Then
            NumericUpDownMp3Volume.Value = TrackBarMp3Volume.Value
        End If
    End Sub

    Private Sub TrackBarNotesVolume_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarNotesVolume.Scroll
        If NumericUpDownNotesVolume.Value <> TrackBarNotesVolume.Value Then
            NumericUpDownNotesVolume.Value = TrackBarNotesVolume.Value
        End If
    End Sub

    Private Sub TrackBarTiming_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarTiming.ValueChanged
        ' The box shows the track position minus 32. For example, position 40 shows as 8 and
        ' position 0 shows as -32.
        NumericUpDownTiming.Value = TrackBarTiming.Value - 32
    End Sub

    Private Sub NumericUpDownTiming_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownTiming.ValueChanged
        ' This applies the inverse offset. The two handlers trigger each other once more, but
        ' assigning an equal value raises no further ValueChanged, so the exchange stops.
        TrackBarTiming.Value = CInt(NumericUpDownTiming.Value) + 32
    End Sub
#End Region
End Class
