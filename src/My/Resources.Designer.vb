Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The help pictures that frmTLcate_a and frmtLocatePD_a show. Placeholders: the art is not
    ''' part of the project, so each is a blank white picture.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private Function blankPicture() As Global.System.Drawing.Bitmap
            Dim bmp As New Global.System.Drawing.Bitmap(320, 240)
            Using g As Global.System.Drawing.Graphics = Global.System.Drawing.Graphics.FromImage(bmp)
                g.Clear(Global.System.Drawing.Color.White)
            End Using
            Return bmp
        End Function

        '''<summary>四方刀架安装 (help picture of frmTLcate_a): blank placeholder.</summary>
        Friend ReadOnly Property 四方刀架安装() As Global.System.Drawing.Bitmap
            Get
                Return blankPicture()
            End Get
        End Property

        '''<summary>排刀安装 (help picture of frmtLocatePD_a): blank placeholder.</summary>
        Friend ReadOnly Property 排刀安装() As Global.System.Drawing.Bitmap
            Get
                Return blankPicture()
            End Get
        End Property
    End Module
End Namespace
