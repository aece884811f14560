' Hosts a Windows Forms CheckBox so it can sit on a ToolStrip, exposing the box's Checked state as
' a property and re-raising its CheckedChanged event as this item's own. The constructor attaches
' the forwarding handler once, so a change flows from the inner CheckBox through Checked_Changed
' to this item's subscribers.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

<ToolStripItemDesignerAvailability(System.Windows.Forms.Design.ToolStripItemDesignerAvailability.All)> _
<DefaultEvent("CheckedChanged")> _
<DefaultProperty("Checked")> _
Public Class ToolStripCheckBox
    Inherits ToolStripControlHost

    Public Sub New()

        MyBase.New(New CheckBox())
        ' A transparent back color lets the ToolStrip's background show behind the check box.
        Me.Control.BackColor = Drawing.Color.Transparent
        AddHandler DirectCast(Control, CheckBox).CheckedChanged, AddressOf Checked_Changed

    End Sub

    Public Property Checked() As Boolean
        Get
            Return DirectCast(Control, CheckBox).Checked
        End Get
        Set(value As Boolean)
            DirectCast(Control, CheckBox).Checked = value
        End Set
    End Property

    Public Event CheckedChanged(sender As Object, e As EventArgs)

    Protected Overrides Sub OnSubscribeControlEvents(c As Control)

        MyBase.OnSubscribeControlEvents(c)

    End Sub

    Protected Overrides Sub OnUnsubscribeControlEvents(c As Control)

        MyBase.OnUnsubscribeControlEvents(c)

    End Sub

    Private Sub Checked_Changed(sender As Object, e As EventArgs)

        ' The sender passed on is the inner CheckBox, not this ToolStripCheckBox.
        RaiseEvent CheckedChanged(sender, e)

    End Sub

End Class
