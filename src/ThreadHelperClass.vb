Option Explicit On
''' <summary>
''' Lets background threads update WinForms controls. Each method checks whether the control belongs
''' to another thread. If it does, the method queues a call to itself with the same arguments
''' through the form's BeginInvoke and returns without waiting. On the UI thread, that queued call
''' takes the direct branch and applies the change.
''' </summary>
Public Class ThreadHelperClass
    Delegate Sub SetTextCallback(f As Form, ctrl As ToolStripStatusLabel, text As String)

    Delegate Sub SetEnabledCallback(f As Form, ctrl As Control, enable As Boolean)

    Delegate Sub SetDatagridCallback(f As Form, dg As DataGridView, dt As DataTable)
    ''' <summary>
    ''' Set text property of various controls
    ''' </summary>
    ''' <param name="form">The calling form</param>
    ''' <param name="ctrl"></param>
    ''' <param name="text"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetText(ByVal form As Form, ByVal ctrl As ToolStripStatusLabel, ByVal text As String)
        ' A ToolStripStatusLabel is not a Control, so the thread check goes through its parent
        ' strip.
        If (ctrl.GetCurrentParent.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetText)
            form.BeginInvoke(d, New Object() {form, ctrl, text})
        Else
            ctrl.Text = text
        End If
    End Sub
    Public Shared Sub SetEnabled(ByVal form As Form, ByVal ctrl As Control, ByVal enabled As Boolean)
        If (ctrl.InvokeRequired) Then
            Dim d As New SetEnabledCallback(AddressOf SetEnabled)
            form.BeginInvoke(d, New Object() {form, ctrl, enabled})
        Else
            ctrl.Enabled = enabled
        End If
    End Sub

    Public Shared Sub SetDatagrid(ByVal form As Form, ByVal dg As DataGridView, ByVal dt As DataTable)
        If (dg.InvokeRequired) Then
            Dim d As New SetDatagridCallback(AddressOf SetDatagrid)
            form.BeginInvoke(d, New Object() {form, dg, dt})
        Else
            dg.DataSource = dt
            dg.AutoSizeColumnsMode = Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            ' The bound table must contain a column named "Index"; that column keeps a fixed
            ' 55-pixel width while the others fill the grid.
            dg.Columns("Index").AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
            dg.Columns("Index").Width = 55
        End If
    End Sub
End Class
