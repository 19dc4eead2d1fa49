' Stand-in for the gift card reader (a device): when the till's basket file panier.txt appears in the
' exchange folder c:\slairtag, it reads it ("shop;CARTE_CADEAU;;;;;;;amount;0;") and answers with
' activation_carte_cadeau.txt: a first line, then the status line "OK;", or "ERREUR;" when it refuses
' (not a gift card basket, or an amount of 0 or less).
'
' Where c:\slairtag lands under Mono 6.8: relative to the current directory (the host sets it to its
' own folder), as the drive letter is not mapped. With MONO_IOMAP=all, writes (WriteAllText) go to
' the folder "c:/slairtag" (a folder "c:" holding "slairtag"), while FileExists and File.Move use
' the literal name "c:\slairtag\<name>" (one file name in the current directory), StreamReader
' prefers the literal name, and VB's DeleteFile removes the "c:/slairtag" one. Without MONO_IOMAP
' every call uses the literal name. So the reader answers in both places and removes both once the
' till has consumed one.
Imports System.Globalization
Imports System.Text
Imports System.Threading

Public Class CardReader
    Implements IDisposable

    Private Const Panier As String = "panier.txt"
    Private Const Activation As String = "activation_carte_cadeau.txt"
    Private Const Result As String = "resultvt.txt"

    ''' <summary>The real folder: [current directory]/c:/slairtag.</summary>
    Public ReadOnly Property Folder As String = Path.GetFullPath("c:/slairtag")
    Private mTimer As Timer
    Private mAnswered As Boolean
    Private mTaken As Date
    Private ReadOnly mLock As New Object

    ' Both names stay relative, like the till's: under MONO_IOMAP=all Mono 6.8 treats a relative
    ' "c:\..." and an absolute ".../c:\..." path differently.
    Private Shared Function Mapped(name As String) As String
        Return "c:/slairtag/" & name
    End Function

    Private Shared Function Literal(name As String) As String
        Return "c:\slairtag\" & name
    End Function

    Public Sub Start()
        Directory.CreateDirectory(Folder)
        mTimer = New Timer(Sub()
                               Try
                                   Poll()
                               Catch ex As Exception
                                   Console.Error.WriteLine("CardReader: " & ex.Message)
                               End Try
                           End Sub, Nothing, 0, 50)
    End Sub

    ''' <summary>One look at the exchange folder; True when a basket was answered.</summary>
    Public Function Poll() As Boolean
        SyncLock mLock
            ' The answer is over once the till removed one of its copies, or shortly after the till
            ' wrote its result for that basket (e.g. when its wait window was closed first).
            If mAnswered AndAlso (Not File.Exists(Literal(Activation)) OrElse Not File.Exists(Mapped(Activation)) OrElse
                                  Now - LastResult() > TimeSpan.FromMilliseconds(300)) Then
                ClearAnswer()
            End If
            Dim basket As String = ReadBasket()
            If basket Is Nothing Then Return False
            ClearAnswer()
            Dim f As String() = basket.Trim().Split(";"c)
            Dim amount As Decimal
            Dim ok As Boolean = f.Length > 8 AndAlso f(1) = "CARTE_CADEAU" AndAlso
                Decimal.TryParse(f(8), NumberStyles.Number, CultureInfo.InvariantCulture, amount) AndAlso amount > 0
            Dim answer As String = String.Format(CultureInfo.InvariantCulture, "{0};{1:yyyyMMddHHmmss};CARTE_CADEAU;{2:0.00};",
                                                 f(0), Now, amount) & vbCrLf & If(ok, "OK;", "ERREUR;") & vbCrLf
            File.WriteAllText(Mapped(Activation), answer, Encoding.Default)
            ' File.Move keeps the literal name, so it gives the literal copy under MONO_IOMAP too.
            File.WriteAllText(Mapped(Activation & ".tmp"), answer, Encoding.Default)
            File.Move(Mapped(Activation & ".tmp"), Literal(Activation))
            mAnswered = True
            Return True
        End SyncLock
    End Function

    Private Sub ClearAnswer()
        File.Delete(Literal(Activation))
        File.Delete(Mapped(Activation))
        mAnswered = False
    End Sub

    ''' <summary>When the till last wrote resultvt.txt after it wrote the basket (else never).</summary>
    Private Function LastResult() As Date
        Dim t As Date = Date.MinValue
        For Each p In {Mapped(Result), Literal(Result)}
            If File.Exists(p) AndAlso File.GetLastWriteTime(p) > t Then t = File.GetLastWriteTime(p)
        Next
        Return If(t >= mTaken, t, Date.MaxValue)
    End Function

    ''' <summary>Takes panier.txt from either place (moved away first, so it is consumed once).</summary>
    Private Function ReadBasket() As String
        Dim taken As String = Mapped(Panier & ".taken")
        For Each p In {Mapped(Panier), Literal(Panier)}
            ' An empty file is still being written by the till.
            If Not File.Exists(p) OrElse New FileInfo(p).Length = 0 Then Continue For
            mTaken = File.GetLastWriteTime(p)
            Try
                File.Delete(taken)
                File.Move(p, taken)
            Catch ex As IOException
                Continue For
            End Try
            Dim text As String = File.ReadAllText(taken, Encoding.Default)
            File.Delete(taken)
            Return text
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mTimer IsNot Nothing Then mTimer.Dispose()
        mTimer = Nothing
    End Sub

End Class
