''' <summary>
''' Computes an amplitude spectrum of a sampled signal, averaged over overlapping blocks. Each
''' GetEspectro overload picks a block length M and an FFT size N, the next power of two at or above
''' M. It calls CalcularEspectro once per block, moving the start forward by a fixed step, and
''' averages the magnitudes bin by bin. CalcularEspectro windows and zero-pads one block, runs the
''' in-place fft, scales the magnitudes and reports the window's bandwidth factor through Fw.
''' GetCantMuestras repeats the second overload's sizing so a caller can learn how many samples to
''' collect beforehand.
''' </summary>
Public Class Dsp

    Public Enum EVentana
        Rectangular = 0
        Hanning = 1
        FlatTop = 2
    End Enum

#Region "Clases privadas y Estructuras"

    Private Structure Complex
        Public re As Single
        Public im As Single
    End Structure

#End Region


#Region "Funciones Publicas"

    Public Shared Function GetEspectro(ByVal X As Single(), ByVal Fs As Single, ByRef FMax As Single, ByRef Fw As Single, Optional ByVal V As EVentana = EVentana.Hanning, Optional ByVal Promedios As Integer = 1, Optional ByVal OverLap As Single = 0.8!) As Single()

        If X Is Nothing Then Return Nothing

        If Promedios < 1 Then Promedios = 1

        ' M is chosen so that Promedios blocks, each overlapping the one before by OverLap, span
        ' all of X: X.Length = M·(OverLap + (1 − OverLap)·Promedios). For 10000 samples, 5
        ' averages and 0.8 overlap, 10000 / 1.8 gives M = 5555.
        Dim M As Integer = Math.Floor(X.Length / (OverLap + (1 - OverLap) * Promedios))

        ' N is doubled at least once, so it is never below 2. The part of N beyond M is filled
        ' with zeros.
        Dim N As Integer = 1
        Do
            N <<= 1
        Loop While N < M

        Dim Espectro As Single() = CalcularEspectro(X, 0, V, M, N, Fw)

        If Espectro Is Nothing Then Return Nothing

        If Promedios > 1 Then

            ' Rounded down, so that the last block, which starts at (Promedios - 1) steps, still
            ' ends inside X.
            Dim Avanze As Integer = Math.Floor(M * (1 - OverLap))

            Dim Inicio As Integer = Avanze

            For i As Integer = 1 To Promedios - 1

                Dim Espectro2 As Single() = CalcularEspectro(X, Inicio, V, M, N, Fw)

                If Espectro2 Is Nothing Then Return Nothing

                For k As Integer = 0 To Espectro.Length - 1
                    Espectro(k) += Espectro2(k)
                Next

                Inicio += Avanze

            Next

            For k As Integer = 0 To Espectro.Length - 1
                Espectro(k) /= Promedios
            Next

        End If

        ' Bins are Fs/N apart, so the last kept bin lies at Fs·(Length − 1)/N. With N = 16384
        ' there are 6827 bins and FMax ≈ 0.417·Fs.
        FMax = Fs * (Espectro.Length - 1) / N

        Return Espectro

    End Function

    Public Shared Function GetEspectro(ByVal X As Single(), ByVal Lineas As Integer, ByVal Fs As Single, ByRef FMax As Single, ByRef Fw As Single, Optional ByVal V As EVentana = EVentana.Hanning, Optional ByVal Promedios As Integer = 1, Optional ByVal OverLap As Single = 0.8!, Optional ByVal ZeroPadding As Single = 0.2!) As Single()

        If X Is Nothing Then Return Nothing

        If Promedios < 1 Then Promedios = 1

        ' The block is sized at 2.4 samples per wanted line: 400 lines gives 960, so N becomes
        ' 1024.
        Dim M As Integer = Lineas * 2.4D

        Dim N As Integer = 1
        Do
            N <<= 1
        Loop While N < M

        ' The block is then fixed as a share of N, leaving ZeroPadding of it as zeros. 1024·0.8
        ' rounds up to M = 820, and the spectrum keeps floor(512/1.2) + 1 = 427 bins.
        M = Math.Ceiling(N * (1 - ZeroPadding))

        Dim Espectro As Single() = CalcularEspectro(X, 0, V, M, N, Fw)

        If Espectro Is Nothing Then Return Nothing

        If Promedios > 1 Then

            ' The step is rounded up here, and GetCantMuestras uses the same rounding. A signal of
            ' exactly the length it returns therefore still fits the last block.
            Dim Avanze As Integer = Math.Ceiling(M * (1 - OverLap))

            Dim Inicio As Integer = Avanze

            For i As Integer = 1 To Promedios - 1

                Dim Espectro2 As Single() = CalcularEspectro(X, Inicio, V, M, N, Fw)

                If Espectro2 Is Nothing Then Return Nothing

                For k As Integer = 0 To Espectro.Length - 1
                    Espectro(k) += Espectro2(k)
                Next

                Inicio += Avanze

            Next

            For k As Integer = 0 To Espectro.Length - 1
                Espectro(k) /= Promedios
            Next

        End If

        FMax = Fs * (Espectro.Length - 1) / N


        Return Espectro

    End Function

    ''' <summary>
    ''' Returns how many samples the second GetEspectro overload reads with these settings: one
    ''' block of M plus one step per extra average. For example, 400 lines with one average gives
    ''' 820.
    ''' </summary>
    Public Shared Function GetCantMuestras(ByVal Lineas As Integer, Optional ByVal Promedios As Integer = 1, Optional ByVal OverLap As Single = 0.8!, Optional ByVal ZeroPadding As Single = 0.2!) As Integer

        Dim M As Integer = Lineas * 2.4D
        Dim N As Integer = 1
        Do
            N <<= 1
        Loop While N < M

        M = Math.Ceiling(N * (1 - ZeroPadding))

        If Promedios > 1 Then

            Dim Avanze As Integer = Math.Ceiling(M * (1 - OverLap))
            Return M + Avanze * (Promedios - 1)


        Else
            Return M
        End If

    End Function

#End Region

#Region "Subfunciones"

    ''' <summary>
    ''' Windows M samples from Inicio, zero-pads them to N points, transforms them and returns bins
    ''' 0 to floor(N/2/1.2), scaled. Returns Nothing when the block is longer than N or runs past
    ''' the end of X, and the callers then return Nothing too.
    ''' </summary>
    Private Shared Function CalcularEspectro(ByVal X As Single(), ByVal Inicio As Integer, ByVal V As EVentana, ByVal M As Integer, ByVal N As Integer, ByRef Fw As Single) As Single()

        If M > N Then Return Nothing
        If Inicio + M > X.Length Then Return Nothing

        Dim cxX As Complex() = New Complex(0 To N - 1) {}

        Dim Suma As Single = 0

        Dim i As Integer
        Dim W As Single
        Dim Temp As Single

        ' Each window averages 1 over the block (the Hanning form 1 − cos is twice the usual
        ' height). This lets the single factor S below serve every window.
        If V = EVentana.Hanning Then

            For i = 0 To M - 1
                W = 1.0! - Math.Cos(2 * Math.PI * i / M)
                cxX(i).re = X(i + Inicio) * W
                cxX(i).im = 0
                Suma += W * W
            Next

        ElseIf V = EVentana.FlatTop Then

            For i = 0 To M - 1
                Temp = 2 * Math.PI * i / M
                W = 1 - 1.93 * Math.Cos(Temp) + 1.29 * Math.Cos(2 * Temp) - 0.388 * Math.Cos(3 * Temp) + 0.0322 * Math.Cos(4 * Temp)
                cxX(i).re = X(i + Inicio) * W
                cxX(i).im = 0
                Suma += W * W
            Next

        Else

            For i = 0 To M - 1
                cxX(i).re = X(i + Inicio)
                cxX(i).im = 0
            Next

            Suma = M

        End If

        For i = M To N - 1
            cxX(i).re = 0
            cxX(i).im = 0
        Next

        fft(cxX)

        Dim Cant As Integer = Math.Floor((N >> 1) / 1.2)
        ' S scales to RMS: a sine of amplitude A centred on a bin gives a magnitude of A·M/2, and
        ' √2/M turns that into A/√2.
        Dim S As Single = 1.41421356237 / M
        ' Fw² = Suma·N/M², the window's noise bandwidth counted in output bins. A Hanning block
        ' with no padding has Suma = 1.5·M, so Fw = √1.5 ≈ 1.22; the rectangular window gives
        ' √(N/M).
        Fw = Math.Sqrt(Suma * N) / M

        Dim Espectro As Single() = New Single(0 To Cant) {}
        For i = 0 To Espectro.Length - 1
            Espectro(i) = S * Math.Sqrt((cxX(i).re * cxX(i).re + cxX(i).im * cxX(i).im))
        Next

        Return Espectro

    End Function


    ''' <summary>
    ''' In-place radix-2 decimation-in-frequency FFT: butterfly stages first, then a bit-reversal
    ''' reorder that puts the output in natural order. The length must be a power of two, which N
    ''' always is.
    ''' </summary>
    Private Shared Sub fft(ByRef cx As Complex())

        'cx.Length should/must be only values of power 2... i.e. 2^n

        Dim theta As Double 'in measured from in radians should be from 0 to PI

        Dim i As Integer = 0
        ' i ends one above log2 of the length, e.g. 4 for 8 points. On the last pass nD is 0, so
        ' its inner loop does not run.
        Do While (1 << i) <= cx.Length
            i += 1
        Loop

        Dim n, m As Integer

        n = cx.Length >> 1
        ' theta is 2π/Length. Because m steps by nDh, which doubles each stage, stage j uses
        ' twiddles e^(−i·2π·k·2^j/Length).
        theta = Math.PI / (n)

        Dim wjk, u, temp As Complex
        Dim nD As Integer = cx.Length
        Dim nDh As Integer = 1

        For j As Integer = 0 To i - 1
            nD >>= 1
            m = 0

            For k As Integer = 0 To nD - 1
                wjk.re = Math.Cos((theta) * (m))
                wjk.im = -Math.Sin((theta) * (m))
                For a As Integer = k To cx.Length - 1 Step (nD << 1)
                    u.re = cx(a).re + cx(a + nD).re
                    u.im = cx(a).im + cx(a + nD).im
                    temp.re = cx(a).re - cx(a + nD).re
                    temp.im = cx(a).im - cx(a + nD).im

                    cx(a + nD).re = temp.re * wjk.re - temp.im * wjk.im
                    cx(a + nD).im = temp.re * wjk.im + temp.im * wjk.re
                    cx(a) = u
                Next
                m += nDh
            Next

            nDh <<= 1
        Next

        Dim Y, Z As Integer
        m = 0

        ' m holds Y with its bits reversed, kept by adding one at the top bit with the carry
        ' running down. A pair is swapped only when Y < m, so it moves just once.
        For Y = 1 To cx.Length - 2
            Z = cx.Length / 2
            Do Until Z > m
                m -= Z
                Z >>= 1
            Loop
            m += Z
            If Y < m Then
                temp = cx(m)
                cx(m) = cx(Y)
                cx(Y) = temp
            End If

        Next

    End Sub


#End Region

End Class
