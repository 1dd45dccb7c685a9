Partial Public Class frmTrimVideo

    ''' <summary>
    ''' One clip of the item being trimmed: its mark-in and mark-out as absolute frames and its
    ''' thumbnail in panelClips, whose Tag is the clip's index in arrClips.
    ''' </summary>
    Friend Class Clip
        Friend mMarkIn As Integer
        Friend mMarkOut As Integer
        Friend mPicBox As PictureBox

        Friend Sub New(ByVal MarkIn As Integer, ByVal MarkOut As Integer, ByVal Picbox As PictureBox)
            mMarkIn = MarkIn
            mMarkOut = MarkOut
            mPicBox = Picbox
        End Sub
    End Class

    ''' <summary>
    ''' One telestration of the item: the frame and duration of its overlay, its thumbnail in
    ''' panelTelestrations (Tag is its index in arrTelestrations) and the drawing that holds its
    ''' image.
    ''' </summary>
    Friend Class Telestration
        Friend mFrame As Integer
        Friend mDuration As Integer
        Friend mPicBox As PictureBox
        Friend mTelestration As SYRITRA.Telestration.Telestration

        Friend Sub New(ByVal Frame As Integer, ByVal Duration As Integer, ByVal PicBox As PictureBox, ByVal Telestration As SYRITRA.Telestration.Telestration)
            mFrame = Frame
            mDuration = Duration
            mPicBox = PicBox
            mTelestration = Telestration
        End Sub
    End Class
End Class
