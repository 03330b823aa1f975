' Shows two columns of item labels, one for each of two caller-supplied string collections, inside
' black outlines painted on the form. Form_Load creates one label per string, stores it in
' colLabels keyed by its text, and attaches mouse handlers; DisplayCollection then stacks each
' column's labels under that column's corner. The hover and press handlers share the LabelIsMoving
' flag: while it is False they set the hand or default cursor. LabelMouseDown records the pressed
' label, its location and the grab offset, then raises the flag. MyLabel is a Label subclass whose
' constructor changes a shared cross-thread setting.
Imports System.Collections.Specialized

Public Class MyLabel
    Inherits System.Windows.Forms.Label
    Public Sub New()
        ' Setting this shared Control property from any label's constructor turns off the
        ' cross-thread access check for every control in the application, not only for this label.
        CheckForIllegalCrossThreadCalls = False
    End Sub
End Class

Public Class frmDataPicker
    Inherits Form
    ''' <summary>
    ''' Working lists of item texts for the two columns; DisplayCollection reads them to place
    ''' labels, and Form_Load sizes both areas from their combined count.
    ''' </summary>
    Private colShown, colHidden As StringCollection
    Private colShownOriginal, colHiddenOriginal As New System.Collections.Specialized.StringCollection
    Private lblData As Label
    ''' <summary>
    ''' Keyed by each item's text, so every string across both collections must be unique:
    ''' Collection.Add throws on a duplicate key, and key lookups ignore case.
    ''' </summary>
    Private colLabels As New Collection
    Private pnlShownArea, pnlHiddenArea As New System.Windows.Forms.Panel
    ''' <summary>
    ''' Top-left corners of the two columns in form client pixels; the labels, panels and outline
    ''' rectangles all start from these.
    ''' </summary>
    Private ShownGroupLeft As Integer = 100, ShownGroupTop As Integer = 100
    Private HiddenGroupLeft As Integer = 400, HiddenGroupTop As Integer = 100
    Private lblHeight As Integer = 22, lblWidth As Integer = 150
    Private DataItems As Integer
    ''' <summary>
    ''' Set by LabelMouseDown; while LabelIsMoving is True the hover handlers leave the cursor
    ''' alone, except PnlShownMouseLeave, which shows the No cursor.
    ''' </summary>
    Private MovingLabel As Label
    Private LabelIsMoving As Boolean
    Private AreaLineWidth As Integer = 10
    Private ShownRectangle As Rectangle = New Rectangle
    Private HiddenRectangle As Rectangle = New Rectangle

    Private Structure LocationStructure
        Dim X As Integer
        Dim Y As Integer
    End Structure
    Private lblLocationOriginal As LocationStructure
    ''' <summary>
    ''' Mouse position inside the pressed label at the moment of the click, measured from the
    ''' label's top-left corner.
    ''' </summary>
    Private DeltaMouseLocationAtClick As LocationStructure

    Private Sub frmDataPicker_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Dispose()
    End Sub

    Private Sub Form1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Reaches the form even when a label has focus because the constructor sets KeyPreview.
        If e.KeyChar = Chr(27) Then 'escape key
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Draws the column outlines computed in Form_Load; before Load runs both rectangles are empty.
    ''' </summary>
    Private Sub PaintForm(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Using pen1 As New Pen(Color.Black, 4)
            e.Graphics.DrawRectangle(pen1, ShownRectangle)
            e.Graphics.DrawRectangle(pen1, HiddenRectangle)
        End Using
    End Sub

    Private Sub DisplayHiddenCollection()
        DisplayCollection(colHidden, HiddenGroupTop, HiddenGroupLeft)
    End Sub

    Private Sub DisplayShownCollection()
        DisplayCollection(colShown, ShownGroupTop, ShownGroupLeft)
    End Sub

    ''' <summary>
    ''' Stacks the label for each string in C downward from Top, one lblHeight apart, in collection
    ''' order; with Top 100 the third item lands at 144. Every string must already have a label in
    ''' colLabels, so this only works after Form_Load has created them.
    ''' </summary>
    Private Sub DisplayCollection(ByVal C As StringCollection, ByVal Top As Integer, ByVal Left As Integer)
        Dim lbl As Label
        Dim M As String
        Dim e As StringEnumerator = C.GetEnumerator
        Do While e.MoveNext
            M = e.Current
            lbl = colLabels(M)
            lbl.Top = Top
            lbl.Left = Left
            Top += lblHeight
            lbl.Visible = True
        Loop

    End Sub

    Private Sub InitLabel(ByRef MyBox As Label, ByVal Top As Integer, ByVal Left As Integer)
        MyBox.Top = Top
        MyBox.Left = Left
        MyBox.Height = lblHeight
        MyBox.Width = lblWidth
    End Sub

    Public Sub New(ByRef ShownCollection As StringCollection, ByRef HiddenCollection As StringCollection)
        MyBase.New()

        Me.SuspendLayout()
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 555)
        Me.KeyPreview = True
        Me.Name = "frmDataPicker"
        Me.Text = "Data Picker"
        Me.ResumeLayout(False)
        Me.CenterToParent()

        ' The working and Original fields receive the caller's collection objects themselves, not
        ' copies, since StringCollection is a reference type.
        colShown = ShownCollection
        colShownOriginal = ShownCollection
        colHidden = HiddenCollection
        colHiddenOriginal = HiddenCollection
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'calculate size of "shown" and "hidden" group boxes
        DataItems = colShown.Count + colHidden.Count
        'group box for "shown" 
        pnlShownArea.Top = ShownGroupTop
        pnlShownArea.Left = ShownGroupLeft
        pnlShownArea.BackColor = Color.Transparent
        ' Each column is tall enough to hold every item at once, e.g. 3 shown plus 2 hidden items
        ' give 5 * 22 = 110 pixels.
        pnlShownArea.Height = lblHeight * DataItems
        pnlShownArea.BorderStyle = BorderStyle.FixedSingle
        'group box for "hidden"
        pnlHiddenArea.Top = HiddenGroupTop
        pnlHiddenArea.Left = HiddenGroupLeft
        pnlHiddenArea.BackColor = Color.Transparent
        pnlHiddenArea.Height = lblHeight * DataItems
        pnlHiddenArea.BorderStyle = BorderStyle.FixedSingle

        ShownRectangle.Y = ShownGroupTop
        ShownRectangle.X = ShownGroupLeft
        ShownRectangle.Height = DataItems * lblHeight
        ShownRectangle.Width = lblWidth

        HiddenRectangle.Y = HiddenGroupTop
        HiddenRectangle.X = HiddenGroupLeft
        HiddenRectangle.Height = DataItems * lblHeight
        HiddenRectangle.Width = lblWidth

        ' Forces an immediate repaint so PaintForm draws the rectangles just computed.
        Me.Refresh()

        AddHandler pnlShownArea.MouseMove, AddressOf PnlShownMouseMoving
        AddHandler pnlShownArea.MouseLeave, AddressOf PnlShownMouseLeave
        AddHandler pnlHiddenArea.MouseMove, AddressOf PnlHiddenMouseMoving
        AddHandler pnlHiddenArea.MouseLeave, AddressOf PnlHiddenMouseLeave

        'create the data labels and store them in a collection
        'with their values stored as keys
        Dim M As String
        ' Labels start hidden and only become visible once DisplayCollection has positioned them.
        Dim e1 As StringEnumerator = colShown.GetEnumerator
        Do While e1.MoveNext
            M = e1.Current
            lblData = New Label
            lblData.Height = lblHeight
            lblData.Width = lblWidth
            lblData.BackColor = Color.White
            lblData.BorderStyle = BorderStyle.FixedSingle
            lblData.Text = M
            lblData.Visible = False
            Me.Controls.Add(lblData) 'add the new label to the controls collection
            colLabels.Add(lblData, M, Nothing, Nothing) 'add the new label to the labels collection
        Loop
        Dim e2 As StringEnumerator = colHidden.GetEnumerator
        Do While e2.MoveNext
            M = e2.Current
            lblData = New Label
            lblData.Height = lblHeight
            lblData.Width = lblWidth
            lblData.BackColor = Color.White
            lblData.BorderStyle = BorderStyle.FixedSingle
            lblData.Text = M
            lblData.Visible = False
            Me.Controls.Add(lblData) 'add the new label to the controls collection
            colLabels.Add(lblData, M, Nothing, Nothing) 'add the new label to the labels collection
        Loop
        'for every label in the form add a handler
        Dim C As Control
        ' Must run after both creation loops so the new data labels are already in Me.Controls and
        ' receive the hover and press handlers.
        For Each C In Me.Controls
            If TypeOf C Is Label Then
                Dim lbl As Label = C
                AddHandler lbl.MouseEnter, AddressOf LabelMouseEnter
                AddHandler lbl.MouseLeave, AddressOf LabelMouseLeave
                AddHandler lbl.MouseDown, AddressOf LabelMouseDown
            End If
        Next

        ' Shown items go to the left column at x 100, hidden items to the right column at x 400.
        DisplayShownCollection()
        DisplayHiddenCollection()

        AddHandler Me.MouseMove, AddressOf MouseMoving
    End Sub

    Private Sub Label_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub MouseMoving(ByVal sender As Object, ByVal e As MouseEventArgs)
        If LabelIsMoving Then
        Else
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LabelMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        If LabelIsMoving Then
        Else
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LabelMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        If LabelIsMoving Then
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub PnlShownMouseMoving(ByVal sender As Object, ByVal e As MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Leaving the shown area during a move shows the No cursor; otherwise the cursor returns to
    ''' default.
    ''' </summary>
    Private Sub PnlShownMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        If LabelIsMoving Then
            Me.Cursor = Cursors.No
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub PnlHiddenMouseMoving(ByVal sender As Object, ByVal e As MouseEventArgs)

    End Sub

    Private Sub PnlHiddenMouseLeave(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' sender is the pressed data label; its location and the grab offset are saved before
    ''' LabelIsMoving is raised.
    ''' </summary>
    Private Sub LabelMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Me.Cursor = Cursors.Arrow
        MovingLabel = sender
        lblLocationOriginal.X = MovingLabel.Location.X
        lblLocationOriginal.Y = MovingLabel.Location.Y
        DeltaMouseLocationAtClick.X = e.X
        DeltaMouseLocationAtClick.Y = e.Y
        LabelIsMoving = True
    End Sub

End Class
