' Shows a title, description and image as one selectable tile and reports clicks as its own
' events. Clicks and double-clicks on the control or on any of its panel, picture or labels go to
' a single handler each, so a container sees one OnSelect or OnDoubleClickControl event whichever
' part was hit. Title, Description and Image read and write the child controls directly, while
' SelectionColor is only stored.
Imports System.Drawing.Drawing2D
Public Class SelectionControl
    Inherits System.Windows.Forms.UserControl

#Region " Custom Events "
    Public Shadows Event OnSelect(ByVal Sender As Object, ByVal e As System.EventArgs)
    Public Event OnDoubleClickControl(ByVal Sender As Object, ByVal e As System.EventArgs)
#End Region

#Region " Fields "
    Private m_SelectionColor As Color
#End Region

#Region "Properties"
    Public Property SelectionColor() As Drawing.Color
        Get
            Return m_SelectionColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_SelectionColor = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return Me.LabelTitle.Text
        End Get
        Set(ByVal value As String)
            Me.LabelTitle.Text = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return Me.LabelDescription.Text
        End Get
        Set(ByVal value As String)
            Me.LabelDescription.Text = value
        End Set
    End Property
    Public Property Image() As System.Drawing.Image
        Get
            Return Me.PictureBox1.Image
        End Get
        Set(ByVal value As System.Drawing.Image)
            Me.PictureBox1.Image = value
        End Set
    End Property
#End Region


#Region " Constructors "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

#Region " Methods "

    ''' <summary>
    ''' Every child's Click is listed because a child control receives clicks on its own area
    ''' itself, and the UserControl's own Click would not fire for them.
    ''' </summary>
    Private Sub Ctrl_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click, PictureBox1.Click, Panel1.Click, LabelDescription.Click, LabelTitle.Click
        Me.Selected()
    End Sub

    Private Sub Ctrl_Doubleclicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick, PictureBox1.DoubleClick, Panel1.DoubleClick, LabelDescription.DoubleClick, LabelTitle.DoubleClick
        RaiseEvent OnDoubleClickControl(Me, New System.EventArgs())
    End Sub

    Private Sub Selected()
        RaiseEvent OnSelect(Me, New System.EventArgs())
    End Sub

#End Region

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
    End Sub
End Class
