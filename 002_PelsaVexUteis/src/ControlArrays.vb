Imports System
Imports System.Windows.Forms
Imports System.Collections
Imports System.Drawing

''' <summary>
''' Groups three CollectionBase lists that create controls, place them on a given container and keep
''' them indexed in creation order.
''' </summary>
Public Class ControlArrays
    ''' <summary>
    ''' Keeps each Label both in this list and in the form's Controls: the list gives index access
    ''' and the form shows the labels.
    ''' </summary>
    Public Class ArrayDeLabels
        Inherits CollectionBase
        Private ReadOnly Fr As Form

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Label
            Get
                Return CType(List(Index), Label)
            End Get
        End Property

        Sub New(F As Form)
            Fr = F
        End Sub
        '
        Public Function AddNewLabel(Optional Tg As Object = Nothing) As Label
            Dim Lbl As Label = New Label()
            List.Add(Lbl)
            Fr.Controls.Add(Lbl)
            With Lbl
                ' BringToFront runs after the label joins the form, so it moves on top of the
                ' controls already there.
                .BringToFront()
                .AutoSize = True
                .Tag = Tg
            End With
            Return Lbl
        End Function
        ''' <summary>
        ''' CollectionBase throws ArgumentException when the label isn't in the list; the Catch
        ''' swallows it and the form removal is then skipped. The removed Label is not disposed.
        ''' </summary>
        Public Sub RemoveLbl(ByVal Lbl As Label)
            Try
                List.Remove(Lbl)
                Fr.Controls.Remove(Lbl)
            Catch ex As Exception
            End Try
        End Sub
        Public Sub RemoveTodosLbl()
            Try
                ' Removing index 0 until the list is empty avoids indexes shifting under a
                ' counting loop.
                Do While List.Count > 0
                    Dim Lb As Label = DirectCast(List(0), Label)
                    List.Remove(Lb)
                    Fr.Controls.Remove(Lb)
                Loop
            Catch ex As Exception
            End Try
        End Sub
    End Class

    Public Class ArrayDePics
        Inherits CollectionBase

        Default Public ReadOnly Property Item(Index As Integer) As PictureBox
            Get
                Return DirectCast(List(Index), PictureBox)
            End Get
        End Property
        Private ReadOnly Fr As Form
        Sub New(F As Form)
            Fr = F
        End Sub
        '
        Public Function AddNewPic(Optional Tg As Object = Nothing) As PictureBox
            Dim Pic As PictureBox = New PictureBox()
            ' New pictures start hidden with zero size, so the caller must size and show them.
            Pic.Visible = False
            Pic.Width = 0
            Pic.Height = 0

            List.Add(Pic)
            Fr.Controls.Add(Pic)
            Pic.Tag = Tg
            Pic.BringToFront()
            Return Pic

        End Function
        Public Sub RemovePic(Pic As PictureBox)
            Try
                List.Remove(Pic)
                Fr.Controls.Remove(Pic)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Empties both the list and the form in the same way as RemoveTodosLbl.
        ''' </summary>
        Public Sub RemoveTodasPic()
            Try
                Do While List.Count > 0
                    Dim Pi As PictureBox = DirectCast(List(0), PictureBox)
                    List.Remove(Pi)
                    Fr.Controls.Remove(Pi)
                Loop
            Catch ex As Exception
            End Try
        End Sub
    End Class

    Public Class ArrayDeCheckBox
        Inherits CollectionBase

        ''' <summary>
        ''' This GroupBox is replaced by the one passed to the constructor.
        ''' </summary>
        Private Gr As GroupBox = New GroupBox()
        '
        Default Public ReadOnly Property Item(ByVal Index As Integer) As CheckBox
            Get
                Return CType(List(Index), CheckBox)
            End Get
        End Property
        '
        Sub New(Grp As GroupBox)
            Gr = Grp
        End Sub
        '
        Public Function AddNewChk(Tg As Integer, Texto As String) As CheckBox
            Dim Chk As CheckBox = New CheckBox()
            List.Add(Chk)
            With Chk
                Gr.Controls.Add(Chk)
                ' Every new box starts checked.
                .Checked = True
                .CheckState = CheckState.Checked
                .Font = New Font("Verdana", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
                ' Boxes stack 24 pixels apart starting 14 down, so the first sits at y=14 and the
                ' third at 14+24*2 = 62. The position uses List.Count, so each box must be added
                ' to the list before it is placed.
                .Location = New Point(8, 14 + (24 * (List.Count - 1)))
                .Size = New Size(116, 20)
                .Text = Texto
                .Tag = Tg
            End With
            Return Chk
        End Function
        '
    End Class

End Class
