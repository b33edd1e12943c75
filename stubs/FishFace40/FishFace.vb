' Stand-in for the FishFace40 interface library and the interface with the CD model on it (a
' device, not rebuilt here). The disc is a text file of 0 and 1 characters named by the
' environment variable FISHFACE_DISC; 1 means the read head's input is on. Motors do nothing,
' and the model reaches every switch and pulse count at once.

Public Enum Out
    mOut1 = 1
    mOut2 = 2
    M2 = 2
    mOut3 = 3
    M3 = 3
    M4 = 4
End Enum

Public Enum Inp
    i1 = 1
    S1 = 1
    i2 = 2
    S2 = 2
    i3 = 3
    S3 = 3
    i4 = 4
    S4 = 4
    i5 = 5
    S5 = 5
End Enum

Public Enum Dir
    stopp = 0
    Off = 0
    vor = 1
    Left = 1
    rück = 2
    Right = 2
End Enum

Public Enum IFTypen
    ROBO
    LPTLuxus
    IFL
    IFP
End Enum

Public Class FishFaceException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class FishFace
    Private discBits As String = ""
    Private bitIndex As Integer

    ' Set to True by the calling form to halt a running action.
    Public Property NotHalt As Boolean

    Public Sub OpenInterface(ByVal interfaceType As IFTypen, ByVal port As Integer, Optional ByVal interval As Integer = 0)
        Try
            discBits = String.Concat(IO.File.ReadAllText(Environment.GetEnvironmentVariable("FISHFACE_DISC")).Split(Nothing))
        Catch ex As Exception
            Throw New FishFaceException("Kein Interface antwortet an Port " & port.ToString)
        End Try
        bitIndex = 0
        NotHalt = False
    End Sub

    Public Sub CloseInterface()
    End Sub

    Public Sub SetMotor(ByVal motor As Out, ByVal direction As Dir)
    End Sub

    Public Sub ClearMotors()
    End Sub

    ' Each call reads the disc's next bit; off once the disc's bits are used up.
    Public Function GetInput(ByVal input As Inp) As Boolean
        bitIndex += 1
        Return bitIndex <= discBits.Length AndAlso discBits(bitIndex - 1) = "1"c
    End Function

    Public Sub WaitForInput(ByVal input As Inp, Optional ByVal state As Boolean = True)
    End Sub

    Public Sub WaitForChange(ByVal input As Inp, ByVal count As Integer)
    End Sub

    Public Sub WaitForHigh(ByVal input As Inp)
    End Sub

    ' Lets the calling form handle its waiting events, so that a HALT click arrives.
    Public Function Finish() As Boolean
        Windows.Forms.Application.DoEvents()
        Return NotHalt
    End Function

    Public Sub Pause(ByVal milliseconds As Integer)
        Threading.Thread.Sleep(milliseconds)
    End Sub
End Class
