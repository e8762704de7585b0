''' <summary>
''' Tests that drive frmMain's sound and exit controls in code and check their effects on the
''' Options.txt file in the work folder from NewWorkFolder, on the form's state and on the shared
''' modPlaySound.DSPosition player. WriteClip builds silent-length WAV files whose playing time is
''' known, so positions can be checked in seconds. File dialogs are answered by a Timer from
''' AnswerDialogs that lives only around the click that opens them.
''' </summary>
Public Class SoundAndExitTests

    ''' <summary>
    ''' Writes a WAV clip of the given length in seconds, 8000 bytes a second.
    ''' </summary>
    Private Function WriteClip(ByVal file As String, ByVal seconds As Double) As String
        ' Data bytes equal 8000 per second of clip: 2 seconds gives 16000 and 0.5 gives 4000.
        Dim length As Integer = CInt(8000 * seconds)
        Using writer As New BinaryWriter(IO.File.Create(file))
            writer.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
            ' The RIFF size counts everything after this field: 4 for "WAVE", 24 for the fmt chunk
            ' and 8 for the data header make 36, plus the data.
            writer.Write(36 + length)
            writer.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            ' The fmt chunk is 16 bytes of PCM, mono, 8000 samples a second, 8000 bytes a second,
            ' 1-byte blocks, 8 bits, matching the rate used for length.
            writer.Write(16)
            writer.Write(CShort(1))
            writer.Write(CShort(1))
            writer.Write(8000)
            writer.Write(8000)
            writer.Write(CShort(1))
            writer.Write(CShort(8))
            writer.Write(Text.Encoding.ASCII.GetBytes("data"))
            writer.Write(length)
            ' The array's upper bound is the last index, so this writes exactly length bytes.
            writer.Write(New Byte(length - 1) {})
        End Using
        Return file
    End Function

    <Fact>
    Public Sub SoundTabSetsAndPlaysClips()
        Dim folder As String = NewWorkFolder()
        Dim clip As String = WriteClip(Path.Combine(folder, "hello.wav"), 2)
        Dim seen As New List(Of String)
        Using main As New FTPHoover.frmMain
            main.Show()
            main.TabControl1.SelectedTab = main.TabSound
            main.rbnSoundOn.Checked = True
            ' Turning sound on is saved to Options.txt at once, before any other action.
            Assert.Contains("sound|on", File.ReadAllLines(Path.Combine(folder, "Options.txt")))

            Using answer As Timer = AnswerDialogs("Open", seen, clip)
                main.btnHello.PerformClick()
            End Using
            Assert.Equal(clip, main.tbxHello.Text)
            Assert.Contains("soundhello|" & clip, File.ReadAllLines(Path.Combine(folder, "Options.txt")))

            main.btnPlayHello.PerformClick()
            Threading.Thread.Sleep(300)
            ' After 300 ms the 2-second clip should be partway through, not ended.
            Assert.InRange(FTPHoover.modPlaySound.DSPosition.CurrentPosition, 0.1, 2)

            Dim playing As QuartzTypeLib.IMediaPosition = FTPHoover.modPlaySound.DSPosition
            main.htOptions("sounderror") = Path.Combine(folder, "missing.wav")
            main.btnPlayError.PerformClick()
            ' A missing error clip must leave the current player object in place.
            Assert.Same(playing, FTPHoover.modPlaySound.DSPosition)

            Using answer As Timer = AnswerDialogs("Cancel", seen)
                main.btnHello.PerformClick()
            End Using
            Assert.Equal("", main.tbxHello.Text)
            ' Cancelling clears the box and saves an empty entry rather than keeping the old clip.
            Assert.Contains("soundhello|", File.ReadAllLines(Path.Combine(folder, "Options.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub ExitPlaysGoodbyeAndWaitsForIt()
        Dim folder As String = NewWorkFolder()
        ' The goodbye entry is written before the form is created, so the form loads it.
        File.AppendAllText(Path.Combine(folder, "Options.txt"), "soundgoodbye|" & WriteClip(Path.Combine(folder, "bye.wav"), 0.5) & Environment.NewLine)
        Dim main As New FTPHoover.frmMain
        main.Show()
        main.rbnSoundOn.Checked = True
        Dim started As DateTime = DateTime.Now
        main.btnExit.PerformClick()
        Assert.True(main.IsDisposed)
        ' Exit waits at least 5 seconds even though the clip lasts 0.5.
        Assert.True((DateTime.Now - started).TotalSeconds >= 5)
        ' The clip has played to its end, to 3 decimal places.
        Assert.Equal(0.5, FTPHoover.modPlaySound.DSPosition.CurrentPosition, 3)
    End Sub

    <Fact>
    Public Sub ProgramExitAndAbout()
        NewWorkFolder()
        Using main As New FTPHoover.frmMain
            main.Show()
            main.MenuItem3.PerformClick()
            Dim about As FTPHoover.frmAbout = OpenForm(Of FTPHoover.frmAbout)()
            Assert.Contains("FTPHoover", about.Text)
            about.btnOK.PerformClick()
            ' OK closes the About form, so no open instance remains.
            Assert.Null(OpenForm(Of FTPHoover.frmAbout)())
            main.MenuItem4.PerformClick()
            Assert.True(main.IsDisposed)
        End Using
        Using main As New FTPHoover.frmMain
            main.Show()
            main.TabControl1.SelectedTab = main.TabOptions
            main.btnExitPgmFromGlobalOptionsTab.PerformClick()
            Assert.True(main.IsDisposed)
        End Using
    End Sub

End Class
