' Loads a sequence of bitmap frames into a Windows form, plays them back on a timer, and encodes
' them into a .k2x file built from a dictionary of shared 8x8 tiles. Compression copies each frame
' into the RGB buffers and cuts it into 40 by 30 tiles. Each tile either matches a dictionary
' entry in one of six orientations or is appended, and map_bin records its tile index while
' mapMirroirs records the orientation. calculTopCoul then run-length encodes every dictionary tile
' to count 16-bit colors and keeps up to 256 frequent ones as the palette. fecrireK2x runs twice
' over this shared state: pass 0 measures the tile and map sections, and pass 1 recreates the file
' with those sizes in its header.
Imports System.IO

''' <summary>
''' projet kkx du 2006-07-08
''' 8x8 sans RLE : version 5 du 2007-02-02 | compression 0 terminée
''' 8x8 utilisable sans ajout de blockmap
''' </summary>
Partial Public Class gp2x

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for COM-based UI such as the file dialog.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New gp2x)
    End Sub 'End Main()

    Public Sub New()
        MyBase.New()
        'REMARQUE : l'appel de procédure suivant est requis par le Concepteur Windows Form
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()

    End Sub

    Dim bw As System.IO.BinaryWriter


    ''' <summary>
    ''' Bounds both the images list and the per-frame sections of map_bin, which holds 1200 entries
    ''' for each of 200 frames.
    ''' </summary>
    Const MAX_FRAMES As Byte = 200
    ''' <summary>
    ''' Capacity of the tile dictionary; tilesRLE stops adding at 32500, so every index still fits
    ''' the Int16 entries of map_bin.
    ''' </summary>
    Const MAX_TILES As Int16 = 32600

    Dim pertes As Long
    Dim colordef As Byte
    Dim imageplay As Int16
    Dim tileok As Integer
    Dim tolerance As Byte
    Dim toleranceRLE As Byte
    Dim nbframes As Int16
    Dim fcourante As Int16
    Dim numliste As Int16
    Dim idem As Boolean
    ''' <summary>
    ''' Ends the frame loop in compressionRLE; it is set by the abort button and by dictionary
    ''' overflow.
    ''' </summary>
    Dim fini As Boolean
    ''' <summary>
    ''' When True, compressionRLE skips the palette and file writing; it is set together with fini.
    ''' </summary>
    Dim annulation As Boolean


    Dim extra As Integer

    ''' <summary>
    ''' Paths of the selected frames, in the order the dialog returned them.
    ''' </summary>
    Dim images(MAX_FRAMES) As String

    ''' <summary>
    ''' Dictionary index for each tile position of each frame, at row*40 + column + 1200*frame.
    ''' </summary>
    Dim map_bin(240000) As Int16
    ''' <summary>
    ''' Orientation code 0 to 5 that comparertilesRLE chose for the same slot as map_bin, or 0 for a
    ''' newly stored tile.
    ''' </summary>
    Dim mapMirroirs(240000) As Byte


    'Read .bmp
    Dim onetile(64) As System.Drawing.Color
    Dim oneTileCopies(64) As Byte
    'deprecated
    Dim onetile_R(8, 8) As Int16
    Dim onetile_G(8, 8) As Int16
    Dim onetile_B(8, 8) As Int16
    Dim imageR(320, 240) As Int16
    Dim imageV(320, 240) As Int16
    Dim imageB(320, 240) As Int16
    Dim onetileAR(64) As Int16
    Dim onetileAV(64) As Int16
    Dim onetileAB(64) As Int16
    Dim onetileBR(64) As Int16
    Dim onetileBV(64) As Int16
    Dim onetileBB(64) As Int16

    ''' <summary>
    ''' Tile dictionary pixels per channel, indexed 8*y + x; entry 0 is the all-black seed from
    ''' amorcer_tilesRLE.
    ''' </summary>
    Dim tilesR(MAX_TILES, 64) As Int16
    Dim tilesV(MAX_TILES, 64) As Int16
    Dim tilesB(MAX_TILES, 64) As Int16
    ''' <summary>
    ''' Per-channel sums of each dictionary tile's 64 pixels, kept so comparertilesRLE can reject
    ''' candidates before any per-pixel work.
    ''' </summary>
    Dim tileM(MAX_TILES, 3) As Int16

    Dim oneTileM(3) As Int16
    ''' <summary>
    ''' Result of comparertilesRLE: the orientation code of the match, or &amp;HFF when nothing
    ''' matched.
    ''' </summary>
    Dim position As Byte
    Dim Couleur As System.Drawing.Color

    Dim i As Integer
    Dim ii As Integer
    Dim nbtiles As Integer
    Dim iii As Long
    Dim tmp As Int16


    Dim adresseimage As String
    Dim nomvideo As String
    Dim dimx As Int16
    Dim dimy As Int16
    Dim nbtilesx As Int16
    Dim nbtilesy As Int16
    Dim nbtilesxy As Int16

    Dim xx As Integer
    Dim yy As Integer

    Dim tilesWH As Int16
    ''' <summary>
    ''' Number of dictionary entries in use, which is also the next free slot.
    ''' </summary>
    Dim totalTiles As Integer
    ''' <summary>
    ''' Byte size of the map block, counted during pass 0 and written into the header on pass 1.
    ''' </summary>
    Dim tailleMap As Integer

    Dim x As Byte
    Dim y As Byte

    Dim indexRLE As Integer
    Dim indexCopies As Integer
    Dim repetition As Byte
    Dim colorA As Integer
    Dim colorB As Integer
    Dim colorA15 As Integer
    Dim colorB15 As Integer
    Dim copies As Byte
    Dim Ra As Int16
    Dim Va As Int16
    Dim Ba As Int16
    Dim Rb As Int16
    Dim Vb As Int16
    Dim Bb As Int16
    Dim diffR As Int16
    Dim diffV As Int16
    Dim diffB As Int16
    Dim indexA As Byte
    Dim indexB As Byte
    Dim totalRLE As Int32
    Dim copiesRLE(MAX_TILES * 64) As Byte
    Dim couleurs(MAX_TILES * 64) As Int32
    Dim pairCop As Boolean

    ''' <summary>
    ''' Run lengths minus one from the latest RLE0 or RLE1 call; fecrireK2x reads them right after
    ''' calling one of those.
    ''' </summary>
    Dim oneTileCop(64) As Integer
    ''' <summary>
    ''' The 16-bit color of each run from the latest RLE0 or RLE1 call, in run order.
    ''' </summary>
    Dim oneTileCou16(64) As Integer
    ''' <summary>
    ''' Histogram indexed by 16-bit color code; the largest code RLE0 and RLE1 can produce is 65503.
    ''' </summary>
    Dim topCoul(66000) As Integer
    ''' <summary>
    ''' Up to 256 color codes picked by calculTopCoul, in ascending code order; unused slots stay 0.
    ''' </summary>
    Dim palette(256) As Integer
    ''' <summary>
    ''' Byte size of the tile block, accumulated only during pass 0 of fecrireK2x.
    ''' </summary>
    Dim tailleTiles As Integer

    Private Sub charger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles charger.Click
        Label1.Text = OpenFileDialog1.FileNames.Length

        OpenFileDialog1.Filter = "Fichiers image (*.bmp)|*.bmp|Tous les fichiers|*.*"
        OpenFileDialog1.Multiselect = True

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            If OpenFileDialog1.FileNames Is Nothing = False Then
                'tableau ok
                nbframes = 0
                ' The map holds MAX_FRAMES frames; further files are left out.
                For i As Integer = 0 To Math.Min(OpenFileDialog1.FileNames.Length, MAX_FRAMES) - 1
                    images(i) = OpenFileDialog1.FileNames(i)
                    nbframes = nbframes + 1
                Next
            Else
                'LE TABLEAU N'EXISTE PAS
                images(0) = OpenFileDialog1.FileName
            End If

            nomvideo = GetFileName(images(0), True)
            adressevideo.Text = GetDossier(images(0), True)

            bplay.Enabled = True
            bpause.Enabled = True
            bstop.Enabled = True


            ' The first frame's size sets dimx and dimy, which bound the pixel scan in
            ' scannerImageRLE for every frame.
            imag.Image = System.Drawing.Image.FromFile(images(0))


            dimx = imag.Width
            dimy = imag.Height
            ' VB "/" divides as floating point, so a width that is not a multiple of 8 is rounded
            ' when stored in the Int16.
            nbtilesx = imag.Width / 8
            nbtilesy = imag.Height / 8
            nbtilesxy = nbtilesx * nbtilesy
            nbimages.Text = nbframes
        End If
    End Sub



    Private Sub gp2x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        colordef = 15
        numliste = 0
        fini = False
        imageplay = 0
        ' 1200 tiles per frame, 40 across by 30 down, the same stride map_bin uses between frames.
        tilesWH = 1200

        ' Reset stays off until a compression has finished.
        Reset.Enabled = False
    End Sub





    ''' <summary>
    ''' Advances to the next listed image and updates overall progress; for example, item 3 of 12
    ''' gives 25 percent, and passing the last item sets fini.
    ''' </summary>
    Private Sub fsuite()
        numliste = numliste + 1

        tmp = numliste / nbframes * 100
        If tmp < 101 Then
            barretotal.Value = tmp
        End If
        If numliste < nbframes Then
            nomimage.Text = GetFileName(images(numliste), True)
        Else
            fini = True
            Exit Sub
        End If
    End Sub

    Private Sub start()
        pertes = 0
        annulation = False
        fini = False
        ' Playback would swap the frame being read.
        fpause()
        bplay.Enabled = False
        bpause.Enabled = False
        bstop.Enabled = False
        charger.Enabled = False
        adressevideo.Enabled = False
        mode0.Enabled = False
        fcourante = 0

        ' Slot 0 is kept for the black seed tile, so new tiles start at index 1.
        totalTiles = 1
        ' Slider value 5 gives a per-pixel matching limit of 20 and a run limit of 14, each a sum
        ' of the three channel differences.
        tolerance = tol.Value * 4
        toleranceRLE = tol.Value * 2 + 4
        extra = 0

        barretotal.Value = 0
        barre.Value = 0
    End Sub

    Private Sub mode0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mode0.Click
        compressionRLE()
    End Sub

    Private Sub compressionRLE()
        start()
        'obsolete ? :
        imag.Image = System.Drawing.Image.FromFile(images(0))

        amorcer_tilesRLE()


        fcourante = 0
        ' Each pass loads, scans and tiles one frame; the DoEvents calls here and in tilesRLE let
        ' an abort click set fini while compression is running.
        Do

            imag.Image = System.Drawing.Image.FromFile(images(fcourante))
            nomimage.Text = GetFileName(images(fcourante), True)
            operation.Text = "compressing frame " & fcourante + 1
            barretotal.Value = (fcourante + 1) / (nbframes) * 100

            System.Windows.Forms.Application.DoEvents()
            scannerImageRLE(imag.Image)
            tilesRLE(fcourante)


            ' Stops after the last selected frame, or earlier when fini was set by abort or
            ' overflow.
            If fini OrElse fcourante + 1 = nbframes Then
                Exit Do
            End If
            fcourante = fcourante + 1
        Loop While fcourante <= MAX_FRAMES

        'ecriture dans un fichier après calcul de la new palette
        If annulation = False Then
            ' The palette must exist before writing, because run colors found in it are written as
            ' one-byte indexes.
            calculTopCoul()
            operation.Text = "calculating file size"
            System.Windows.Forms.Application.DoEvents()
            ' Pass 0 fills tailleTiles and tailleMap; the header needs them before the tile and
            ' map blocks are written.
            fecrireK2x(GetDossier(adressevideo.Text, True) & ".k2x", 0)
            operation.Text = "writting .k2x file"
            System.Windows.Forms.Application.DoEvents()

            ' Pass 1 recreates the same file, and its header now carries the sizes measured by
            ' pass 0.
            fecrireK2x(GetDossier(adressevideo.Text, True) & ".k2x", 1)
            operation.Text = "OK"
        Else : operation.Text = "Cancelled"
        End If


        pertesLabel.Text = pertes

        adressevideo.Enabled = True

        bplay.Enabled = True
        bpause.Enabled = True
        bstop.Enabled = True

        Reset.Enabled = True
        txtnbtiles.Text = totalTiles


    End Sub


    ''' <summary>
    ''' Seeds dictionary slot 0 as an all-black tile with zero channel sums, so black tiles map to
    ''' index 0 without being stored.
    ''' </summary>
    Private Sub amorcer_tilesRLE()
        'nommer la premiere tile
        Dim monBitmap As New System.Drawing.Bitmap(imag.Image)
        Couleur = monBitmap.GetPixel(0, 0)

        For i = 0 To 63
            tilesR(0, i) = 0
            tilesV(0, i) = 0
            tilesB(0, i) = 0
        Next
        map_bin(0) = 0

        mapMirroirs(0) = 0

        totalTiles = 1
        tileM(0, 0) = 0
        tileM(0, 1) = 0
        tileM(0, 2) = 0


    End Sub


    ''' <summary>
    ''' Copies the frame into the RGB buffers so tilesRLE can read each tile's 64 pixels from
    ''' arrays; tilesRLE reads only x below 320 and y below 240.
    ''' </summary>
    Private Sub scannerImageRLE(ByRef monBitmap As System.Drawing.Bitmap)
        'stocker dans un array en x et y pour réutiliser plusieurs fois

        Dim x As Short
        Dim y As Short

        For y = 0 To dimy - 1
            For x = 0 To dimx - 1
                Couleur = monBitmap.GetPixel(x, y)
                imageR(x, y) = Couleur.R
                imageV(x, y) = Couleur.G
                imageB(x, y) = Couleur.B
            Next
        Next
    End Sub

    ''' <summary>
    ''' Stores the per-channel sum of the current tile's 64 pixels; the largest sum, 64*255 = 16320,
    ''' fits in Int16.
    ''' </summary>
    Private Sub calculTileM()
        'calcul de la moyenne des couleurs de la tileA en 3 variables (Mr;Mv;Mb) d'intervale [0;63] données sur 6 bits chacune
        Dim k As Byte
        oneTileM(0) = 0
        oneTileM(1) = 0
        oneTileM(2) = 0
        For k = 0 To 63
            oneTileM(0) = oneTileM(0) + onetileAR(k)
            oneTileM(1) = oneTileM(1) + onetileAV(k)
            oneTileM(2) = oneTileM(2) + onetileAB(k)
        Next
        Return
    End Sub


    ''' <summary>
    ''' For each of the 40x30 tiles: it copies the pixels and computes the sums, then searches the
    ''' dictionary in index order. The first entry that matches in any orientation is used, even if
    ''' a later entry would be closer.
    ''' </summary>
    Private Sub tilesRLE(ByVal frame As Int16)
        Dim xx As Integer

        For a As Byte = 0 To 29
            barre.Value = a / 29 * 100
            System.Windows.Forms.Application.DoEvents()
            For b As Byte = 0 To 39
                xx = 8 * b
                Dim yy As Integer = 8 * a
                For y = 0 To 7
                    For x = 0 To 7
                        onetileAR(x + 8 * y) = imageR(xx + x, yy + y)
                        onetileAV(x + 8 * y) = imageV(xx + x, yy + y)
                        onetileAB(x + 8 * y) = imageB(xx + x, yy + y)
                    Next
                Next
                calculTileM()
                position = &HFF 'aucune tile semblable
                ' position is reset to &HFF before the loop and changes only when a candidate
                ' matches.
                For ii = 0 To totalTiles - 1
                    comparertilesRLE(ii)
                    If position < &HFF Then
                        'stocker map : à quelle klonet correspond la tile numéro a (0 à 240) du fichier b (0 à 200)
                        map_bin(a * 40 + b + 1200 * frame) = ii
                        mapMirroirs(a * 40 + b + 1200 * frame) = position
                        Exit For
                    End If
                Next

                ' When the loop ends without a match, a For leaves ii one past its end, which
                ' equals totalTiles, so map_bin below receives the new slot's index.
                If position = &HFF Then
                    'ajouter la tile dans la palette
                    For x = 0 To 63
                        tilesR(totalTiles, x) = onetileAR(x)
                        tilesV(totalTiles, x) = onetileAV(x)
                        tilesB(totalTiles, x) = onetileAB(x)
                    Next
                    'nommer la tileM de cette tile
                    tileM(totalTiles, 0) = oneTileM(0)
                    tileM(totalTiles, 1) = oneTileM(1)
                    tileM(totalTiles, 2) = oneTileM(2)
                    'stocker map : à quelle klonet correspond la tile numéro a (0 à 240) du fichier b (0 à 200)
                    map_bin(a * 40 + b + 1200 * frame) = ii
                    mapMirroirs(a * 40 + b + 1200 * frame) = 0
                    totalTiles = totalTiles + 1
                    ' Checked as each tile is added, before the tile arrays run out.
                    If totalTiles > 32500 Then
                        MsgBox("too much tiles")
                        fini = True
                        annulation = True
                        Exit Sub
                    End If
                End If

            Next
        Next


        ' Extrapolates from the frames done so far; for example, 400 tiles after frame 0 of 50
        ' frames predicts 20000.
        Label1.Text = "expected total tiles: " & Int(totalTiles / (frame + 1) * nbframes)

        txtnbtiles.Text = totalTiles
    End Sub

    ''' <summary>
    ''' Sum of absolute channel differences between pixel a of the current tile and pixel b of the
    ''' dictionary tile, in the range 0 to 765.
    ''' </summary>
    Private Function AbsPixels(ByVal tile As Integer, ByVal a As Byte, ByVal b As Byte)
        AbsPixels = Math.Abs(onetileAR(a) - tilesR(tile, b)) + Math.Abs(onetileAV(a) - tilesV(tile, b)) + Math.Abs(onetileAB(a) - tilesB(tile, b))
    End Function


    ''' <summary>
    ''' Sets position when the current tile matches dictionary tile "tile" in some orientation. A
    ''' match requires every pixel's channel-difference sum to be at most tolerance, which implies
    ''' each channel's total differs by at most 64*tolerance. The three sum checks therefore reject
    ''' only tiles that could never match.
    ''' </summary>
    Private Sub comparertilesRLE(ByVal tile As Integer)

        'vérifier ici si la différence des moyennes ne dépasse pas la tolérance
        If Math.Abs(oneTileM(0) - tileM(tile, 0)) > tolerance * 64 Then Exit Sub
        If Math.Abs(oneTileM(1) - tileM(tile, 1)) > tolerance * 64 Then Exit Sub
        If Math.Abs(oneTileM(2) - tileM(tile, 2)) > tolerance * 64 Then Exit Sub


        Dim AbsA As Integer
        Dim AbsB As Integer
        Dim AbsC As Integer
        Dim AbsD As Integer
        Dim AbsE As Integer
        Dim AbsF As Integer
        Dim IdentOK As Byte = 1

        Dim IdentMiroirH As Byte = 1
        Dim IdentMiroirH2 As Byte = 1
        Dim IdentMiroirV As Byte = 1
        Dim IdentRotation As Byte = 1
        Dim IdentRotationMiroir As Byte = 1
        Dim TotalAbsA As Integer = 0

        Dim TotalAbsB As Integer = 0
        Dim TotalAbsC As Integer = 0
        Dim TotalAbsD As Integer = 0
        Dim TotalAbsE As Integer = 0
        Dim TotalAbsF As Integer = 0
        Dim x As Byte
        Dim y As Byte
        Dim posxy As Byte

        'à remplacer par tileWH16 = 8*tileW et tileWH = tileW * tileH
        For y = 0 To &H7
            For x = 0 To &H7
                ' Orientation index maps, with B through F tracked separately: 1 mirrors columns,
                ' 2 mirrors rows, 3 mirrors both (half turn), 4 reads stored row x at column 7-y
                ' (quarter turn), and 5 is 4 mirrored. For example, x=1, y=0 reads stored pixel 15
                ' for orientation 4.
                posxy = &H8 * y + x
                ' normal:
                If IdentOK = 1 Then
                    AbsA = AbsPixels(tile, posxy, posxy)
                    If AbsA <= tolerance Then
                        TotalAbsA = TotalAbsA + AbsA
                    Else : IdentOK = 0
                    End If
                End If

                If IdentMiroirH = 1 Then
                    AbsB = AbsPixels(tile, posxy, 8 * y + 7 - x)
                    TotalAbsB = TotalAbsB + AbsB
                    If AbsB > tolerance Then
                        IdentMiroirH = 0
                    End If
                End If

                If IdentMiroirH2 = 1 Then
                    AbsC = AbsPixels(tile, posxy, 8 * (7 - y) + x)
                    TotalAbsC = TotalAbsC + AbsC
                    If AbsC > tolerance Then
                        IdentMiroirH2 = 0
                    End If
                End If

                If IdentMiroirV = 1 Then
                    AbsD = AbsPixels(tile, posxy, 8 * (7 - y) + 7 - x)
                    TotalAbsD = TotalAbsD + AbsD
                    If AbsD > tolerance Then
                        IdentMiroirV = 0
                    End If
                End If


                '----------------------------------------------

                If IdentRotation = 1 Then
                    AbsE = AbsPixels(tile, posxy, 8 * x + 7 - y)
                    TotalAbsE = TotalAbsE + AbsE
                    If AbsE > tolerance Then IdentRotation = 0
                End If

                If IdentRotationMiroir = 1 Then
                    AbsF = AbsPixels(tile, posxy, 8 * (7 - x) + 7 - y)
                    TotalAbsF = TotalAbsF + AbsF
                    If AbsF > tolerance Then IdentRotationMiroir = 0
                End If

                ' Once all six flags have dropped, no orientation can match, so the method returns
                ' with position still &HFF.
                If IdentOK + IdentMiroirH + IdentMiroirH2 + IdentMiroirV + IdentRotation + IdentRotationMiroir = 0 Then
                    Exit Sub 'à ne jamais faire !
                End If


            Next

        Next


        ' Starts at the largest possible total, 64*765. A dropped flag turns the right-hand side
        ' into 0, which no non-negative total can beat, so failed orientations are never chosen.
        ' The lowest total wins and ties keep the earlier code; for example, identity 40 and
        ' orientation 3 at 12 give position 3.
        Dim BestAbs As Integer = 255 * 3 * 64

        If IdentOK = 1 Then
            position = 0
            BestAbs = TotalAbsA
        End If

        If TotalAbsB < BestAbs * IdentMiroirH Then
            position = 1
            BestAbs = TotalAbsB
        End If

        If TotalAbsC < BestAbs * IdentMiroirH2 Then
            position = 2
            BestAbs = TotalAbsC
        End If

        If TotalAbsD < BestAbs * IdentMiroirV Then
            position = 3
            BestAbs = TotalAbsD
        End If

        If TotalAbsE < BestAbs * IdentRotation Then
            position = 4
            BestAbs = TotalAbsE
        End If

        If TotalAbsF < BestAbs * IdentRotationMiroir Then
            position = 5
            BestAbs = TotalAbsF
        End If


    End Sub


    ''' <summary>
    ''' Shows frame imageplay and disposes the previous image, releasing the file that
    ''' Image.FromFile keeps open; after the last frame it wraps to 0.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        nomimage.Text = GetFileName(images(imageplay), True)
        Dim previous As System.Drawing.Image = imag.Image
        imag.Image = System.Drawing.Image.FromFile(images(imageplay))
        previous.Dispose()
        imageplay = imageplay + 1


        If imageplay > nbframes - 1 Then imageplay = 0

    End Sub

    Private Sub bplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bplay.Click
        fplay()
    End Sub

    Private Sub bpause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bpause.Click
        fpause()
    End Sub

    Private Sub bstop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bstop.Click
        fstop()
    End Sub

    Private Sub fplay()
        Timer1.Enabled = True
    End Sub

    Private Sub fpause()
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Stops playback and returns to the first frame.
    ''' </summary>
    Private Sub fstop()
        Timer1.Enabled = False
        imageplay = 0
        nomimage.Text = GetFileName(images(imageplay), True)
        imag.Image = System.Drawing.Image.FromFile(images(imageplay))
    End Sub

    ''' <summary>
    ''' Samples the clicked pixel into Couleur.
    ''' </summary>
    Private Sub imag_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imag.MouseUp
        Dim monBitmap As New System.Drawing.Bitmap(imag.Image)
        Couleur = monBitmap.GetPixel(e.X, e.Y)

    End Sub

    ''' <summary>
    ''' Only shows the slider value; start reads tol.Value when a compression begins.
    ''' </summary>
    Private Sub tol_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tol.Scroll
        toll.Text = tol.Value
    End Sub

    Private Sub adressevideo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        nomvideo = GetFileName(adressevideo.Text, True)
    End Sub

    ''' <summary>
    ''' Encodes dictionary tile "tile" in row order into runs and returns the run count. Pass 1 also
    ''' adds each run color to topCoul; passes 0 and 2 only fill oneTileCop and oneTileCou16. For
    ''' example, 64 identical pixels give 4 runs with oneTileCop = 15, 15, 15, 15.
    ''' </summary>
    Private Function RLE0(ByVal tile As Integer, ByVal pass As Byte) As Integer
        Dim iLine As Integer
        Dim ImgLine As Integer
        Dim transj As Integer
        Dim countered As Integer
        Dim cop As Integer

        cop = 0
        Dim onetileC(64) As Integer
        ImgLine = 0
        iLine = 0
        'stocker en int16 dans onetileC
        For transj = 0 To 63
            ' Packs each channel to 5 bits at bits 11, 6 and 0; R=255, G=128, B=0 gives 31*2048 +
            ' 16*64 = 64512.
            onetileC(transj) = 2048 * Int(tilesR(tile, transj) / 8) + 64 * Int(tilesV(tile, transj) / 8) + Int(tilesB(tile, transj) / 8)
            oneTileCop(transj) = 0
        Next

        'ajouter
        While iLine < &H40
            countered = 0
            ' A run grows to at most 16 pixels, each within toleranceRLE of the run's first pixel
            ' rather than the previous one. The first check compares the start pixel with itself,
            ' so every run has at least one pixel and iLine always advances.
            While countered <= 15
                If (iLine + countered) = &H40 Then Exit While
                diffR = Math.Abs(tilesR(tile, iLine + countered) - tilesR(tile, ImgLine))
                diffV = Math.Abs(tilesV(tile, iLine + countered) - tilesV(tile, ImgLine))
                diffB = Math.Abs(tilesB(tile, iLine + countered) - tilesB(tile, ImgLine))
                If diffR + diffV + diffB > toleranceRLE Then Exit While
                countered = countered + 1
            End While
            oneTileCou16(cop) = onetileC(ImgLine)
            If pass = 1 Then topCoul(onetileC(ImgLine)) = topCoul(onetileC(ImgLine)) + 1
            ' Stored as 0 to 15, which fits the nibble fecrireK2x packs it into.
            oneTileCop(cop) = countered - 1 'si countered = 1 alors ça veut dire que 1 pixel a été comparé avec succes
            iLine = iLine + countered
            ImgLine = iLine
            cop = cop + 1
        End While
        RLE0 = cop


    End Function


    ''' <summary>
    ''' Same encoding as RLE0 but in column order. The returned count lets callers keep the shorter
    ''' of the two orders.
    ''' </summary>
    Private Function RLE1(ByVal tile As Integer, ByVal pass As Byte) As Integer
        Dim iLine As Integer
        Dim ImgLine As Integer
        Dim iCoul As Integer
        Dim iCoulm As Integer
        Dim transj As Integer
        Dim countered As Integer
        Dim cop As Integer

        Dim iColy As Integer
        Dim iColx As Integer


        cop = 0
        Dim onetileC(64) As Integer
        ImgLine = 0
        iLine = 0
        'stocker en int16 dans onetileC
        For transj = 0 To 63
            onetileC(transj) = 2048 * Int(tilesR(tile, transj) / 8) + 64 * Int(tilesV(tile, transj) / 8) + Int(tilesB(tile, transj) / 8)
            oneTileCop(transj) = 0
        Next

        'ajouter
        While iLine < &H40
            countered = 0
            While countered <= 15
                If (iLine + countered) = &H40 Then Exit While
                ' Scan position k maps to pixel 8*(k mod 8) + k\8, so k=1 reads pixel 8, one row
                ' down in column 0.
                iColy = Int((iLine + countered) / 8)
                iColx = (iLine + countered) - 8 * iColy
                iCoulm = 8 * iColx + iColy

                iColy = Int(ImgLine / 8)
                iColx = ImgLine - 8 * iColy
                iCoul = 8 * iColx + iColy

                diffR = Math.Abs(tilesR(tile, iCoulm) - tilesR(tile, iCoul))
                diffV = Math.Abs(tilesV(tile, iCoulm) - tilesV(tile, iCoul))
                diffB = Math.Abs(tilesB(tile, iCoulm) - tilesB(tile, iCoul))
                If diffR + diffV + diffB > toleranceRLE Then Exit While
                countered = countered + 1
            End While
            oneTileCou16(cop) = onetileC(iCoul)
            If pass = 1 Then topCoul(onetileC(iCoul)) = topCoul(onetileC(iCoul)) + 1
            oneTileCop(cop) = countered - 1 'si countered = 1 alors ça veut dire que 1 pixel a été comparé avec succes
            iLine = iLine + countered
            ImgLine = iLine
            cop = cop + 1
        End While
        RLE1 = cop


    End Function

    ''' <summary>
    ''' Groups the indices at map position "map" over all frames into runs of equal values; only the
    ''' length of the final run is returned. For example, indices 5,5,7,7,7 return 3.
    ''' </summary>
    Private Function RLEMap(ByVal map As Integer) As Integer
        Dim o As Byte
        Dim compteur As Byte = 0
        Dim compteurBin As Byte = 0
        Dim omapBin As Int16
        Dim omap(MAX_FRAMES) As Int16
        Dim omapb(MAX_FRAMES) As Byte

        omapBin = map_bin(map)
        For o = 1 To nbframes - 1
            'comparer lignes successives
            If omapBin = map_bin(map + o * 1200) Then
                'snd ligne identique
                compteurBin = compteurBin + 1
            Else
                'snd ligne différente
                omapb(compteur) = compteurBin
                omap(compteur) = omapBin
                compteur = compteur + 1
                omapBin = map_bin(map + o * 1200)
                compteurBin = 0
            End If
        Next
        RLEMap = compteurBin + 1
    End Function


    Private Sub calculTopCoul()
        Dim LineLengthRLE0 As Byte
        Dim LineLengthRLE1 As Byte
        Dim i As Integer
        Dim count As Integer
        Dim seuil As Integer

        For i = 0 To 65999
            topCoul(i) = 0
        Next


        For i = 0 To 255
            palette(i) = 0
        Next


        ' Each tile counts its colors once per run in whichever order gives fewer runs, with row
        ' order on a tie, which is the same choice fecrireK2x makes.
        For tile As Integer = 0 To totalTiles - 1

            LineLengthRLE0 = RLE0(tile, 0)
            LineLengthRLE1 = RLE1(tile, 0)

            If LineLengthRLE1 < LineLengthRLE0 Then
                RLE1(tile, 1)

            Else
                RLE0(tile, 1)

            End If

        Next

        Dim topCoul65536(66000) As Integer

        For i = 0 To 65999
            topCoul65536(i) = topCoul(i)
        Next

        'spotter les 256 plus grandes couleurs
        System.Array.Sort(topCoul65536)
        ' The sorted copy holds 66001 counts in ascending order, so element 65745 is the 256th
        ' largest count.
        seuil = topCoul65536(66000 - 255)
        ' A threshold of at least 1 keeps colors that never occur out of the palette.
        If seuil = 0 Then seuil = 1
        debug.Text = "top" & seuil & "," & topCoul(0)

        count = 0
        i = 0
        'si le count arrive à 256 on s'arrete
        While count < 256

            ' Colors are taken in ascending code order. If ties at the threshold exceed 256, the
            ' lowest codes fill the palette first and the count stops at 256.
            If topCoul(i) >= seuil Then
                palette(count) = i
                count = count + 1

            End If
            i = i + 1
            ' The scan ends before code 65999, well above the largest reachable code, 65503.
            If i = 65999 Then
                Exit While

            End If
        End While


    End Sub


    ''' <summary>
    ''' Pass 0 writes nothing. Otherwise taille 1 writes one byte and any other size writes a
    ''' little-endian Int16, so valeur must fit the chosen type.
    ''' </summary>
    Private Sub ecriture(ByVal valeur As Integer, ByVal taille As Byte, ByVal pass As Byte)
        Dim d As Byte
        Dim e As Int16

        If pass = 0 Then
            Exit Sub
        End If

        ' codeLigne, the packed run lengths and palette indexes all lie in 0 to 255.
        If taille = 1 Then
            '1 octet
            d = valeur
            bw.Write(d)
        Else
            '2 octets
            e = valeur
            bw.Write(e)

        End If
    End Sub


    ''' <summary>
    ''' Writes the header, the 256-entry palette, one record per dictionary tile, one map record per
    ''' tile position, then the mirror block. Both passes create the file; only pass 0 updates
    ''' tailleTiles and resets tailleMap, and pass 1's header uses those values.
    ''' </summary>
    Private Sub fecrireK2x(ByVal NomFichierRLE As String, ByVal pass As Byte)

        Dim i As Integer
        Dim j As Integer
        Dim octetA As Byte
        Dim octetB As Byte
        Dim tilecopiee(MAX_TILES) As Boolean

        Dim octet22 As Int16

        Dim x As Int16
        Dim Ident As Boolean

        Dim mbin As Int16

        Dim m As Int16

        Dim octetSortie As Int16

        Dim coulvals As Integer
        Dim couls16 As Integer
        Dim nbcopSup15 As Int16
        Dim longueurmbin As Int16
        Dim codeLigne As Int16
        Dim By0 As Byte
        Dim By1 As Byte
        Dim longueurLigne As Byte
        Dim indexBA As Byte
        Dim IndexPair As Byte
        Dim pairA() As Byte
        Dim nb16bool As Integer
        Dim longueurCCode As Byte

        ' tailleTiles is cleared before the header and tailleMap after it, so pass 0's own header
        ' values are not meaningful.
        If pass = 0 Then
            tailleTiles = 0
        End If

        Dim threshold As Byte = tol.Value
        Dim version As Byte = 14

        Dim nul As Int16 = 0
        Dim zerobyte As Byte = 0

        'RLE

        indexRLE = 0
        indexCopies = 0

        Try
            'création du pointeur de fichier
            bw = New System.IO.BinaryWriter(File.Create(NomFichierRLE))

            ' The header is 22 bytes, little-endian: version, threshold, frame count, six zero
            ' bytes, then tile count, tile data size and map size as Int32.
            bw.Write(version) '1 Octet
            bw.Write(threshold) '1 octet
            bw.Write(nbframes) '2 octets
            bw.Write(zerobyte) 'OBSOLETE
            bw.Write(zerobyte) 'OBSOLETE
            bw.Write(zerobyte) 'OBSOLETE
            bw.Write(zerobyte) 'OBSOLETE
            bw.Write(nul) '2 octets
            bw.Write(totalTiles) '4 octets
            bw.Write(tailleTiles) '4 octets
            bw.Write(tailleMap) '4 octets

            ' Palette as 256 Int16 values, low byte first; 64512 (&HFC00) is written as 00 then
            ' FC.
            For iii = 0 To &HFF
                coulvals = palette(iii)
                octetA = Int(coulvals / &H100)
                octetB = coulvals - &H100 * octetA
                bw.Write(octetB)
                bw.Write(octetA)
            Next


            For iTile As Long = 0 To totalTiles - 1

                If iTile = &H17C2 Then
                    Console.Write(iTile)
                End If
                By0 = RLE0(iTile, 0)
                By1 = RLE1(iTile, 0)

                If By1 < By0 Then

                    longueurLigne = By1
                    ' Tile code byte = 4*(runs-1), plus 1 for column order, plus 2 when every run
                    ' color is in the palette. For example, 10 column-order runs all in the
                    ' palette give 39.
                    codeLigne = 4 * (By1 - 1) + 1
                    RLE1(iTile, 2)
                Else
                    longueurLigne = By0
                    codeLigne = 4 * (By0 - 1) + 0
                    RLE0(iTile, 2)
                End If

                'identifier combien de couleurs sont présentes dans la palette, établir le flag dans pairIndex(63)
                indexBA = 0
                ' pairA marks each run whose color is found in the palette.
                IndexPair = 0
                pairA = New Byte(64) {}
                For i = 0 To 63
                    pairA(i) = 0
                Next


                For i = 0 To longueurLigne - 1
                    coulvals = oneTileCou16(i)

                    For j = 0 To 255
                        If coulvals = palette(j) Then
                            pairA(i) = 1
                            indexBA = indexBA + 1
                            Exit For
                        End If
                    Next

                Next

                ' When all runs are in the palette, the bitmasks are left out and each color takes
                ' one byte.
                If indexBA = longueurLigne Then
                    IndexPair = 1
                    codeLigne = codeLigne + 2
                End If

                'LigneBool
                ecriture(codeLigne, 1, pass)
                If pass = 0 Then tailleTiles = tailleTiles + 1


                'écriture des boolTiles si pas IndexPair
                If IndexPair = 0 Then
                    ' One Int16 mask per group of 16 runs that exists, with the group's first run
                    ' at bit 15; 20 runs give two masks.
                    For i = 0 To 3 'octet d'information 4 * 16 = 64
                        If longueurLigne > 16 * i Then
                            nb16bool = 0
                            For j = 0 To 15
                                nb16bool = nb16bool + pairA(i * 16 + j) * 2 ^ (15 - j)
                            Next
                            ' Shifts the mask into the signed range so the Int16 conversion in
                            ' ecriture accepts it.
                            If nb16bool > &H7FFF Then nb16bool = nb16bool - &H10000
                            ecriture(nb16bool, 2, pass)
                            If pass = 0 Then tailleTiles = tailleTiles + 2
                        End If
                    Next
                End If

                ' Two run lengths per byte, the earlier one in the high nibble; run values 3 and
                ' 15 give &H3F, and an odd count leaves the last low nibble 0.
                x = 0
                While x < longueurLigne
                    longueurCCode = oneTileCop(x) * 16
                    x = x + 1
                    If x < longueurLigne Then
                        longueurCCode = longueurCCode + oneTileCop(x)
                        x = x + 1
                    End If
                    ecriture(longueurCCode, 1, pass)
                End While
                If pass = 0 Then
                    tailleTiles = tailleTiles + (longueurLigne + 1) \ 2
                End If

                'hexa Byte Out = 0
                nbcopSup15 = 0
                ' Each run color is written as a one-byte palette index when found, otherwise as
                ' two bytes with the high byte first, the reverse of the palette table's order.
                For i = 0 To longueurLigne - 1
                    couls16 = oneTileCou16(i)
                    Ident = False
                    For j = 0 To 255
                        If couls16 = palette(j) Then
                            Ident = True
                            Exit For
                        End If
                    Next

                    If Ident Then
                        ' After Exit For, j holds the matching palette index.
                        octetSortie = j
                        ecriture(octetSortie, 1, pass)
                        If pass = 0 Then
                            nbcopSup15 = nbcopSup15 + 1
                        End If
                    Else
                        octetA = Int(couls16 / &H100)
                        octetB = couls16 - &H100 * octetA
                        ecriture(octetA, 1, pass)
                        ecriture(octetB, 1, pass)
                        If pass = 0 Then
                            'on a besoin de déterminer combien d'octets sont rajoutés :
                            nbcopSup15 = nbcopSup15 + 2
                        End If
                    End If
                Next
                If pass = 0 Then
                    tailleTiles = tailleTiles + nbcopSup15
                End If

            Next

            'écrire le bloc map :
            Dim compteurLine As Int16
            Dim compteurTile As Int16
            Dim iFrame As Int16
            Dim LongMapBin(MAX_FRAMES) As Byte
            Dim MapBin(MAX_FRAMES) As Int16

            If pass = 0 Then
                tailleMap = 0
            End If

            ' 1200 iterations, one map record per tile position covering all frames.
            For iii = 0 To &H4AF
                'seulement 1200 itérations pour ajouter toutes les maps
                compteurLine = 0
                compteurTile = 0

                mbin = map_bin(iii)
                ' Groups consecutive frames with the same index; LongMapBin stores each run's
                ' length minus one and MapBin its index.
                For iFrame = 1 To nbframes - 1
                    'comparer lignes successives
                    If mbin = map_bin(iii + iFrame * 1200) Then
                        'snd ligne identique
                        compteurTile = compteurTile + 1
                    Else
                        'snd ligne différente
                        LongMapBin(compteurLine) = compteurTile
                        MapBin(compteurLine) = mbin
                        compteurLine = compteurLine + 1
                        mbin = map_bin(iii + iFrame * 1200)
                        compteurTile = 0
                    End If
                    'si on en est à la dernière image il faut bien finaliser la dernière tile
                Next
                ' Closes the final run, which the loop never reaches in its Else branch.
                LongMapBin(compteurLine) = compteurTile
                MapBin(compteurLine) = mbin

                'loptimisation nécessite l'ajout d'une longueur map
                If nbframes * 2 <= (compteurLine + 1) * 3 Then
                    'ecrire la longueurmbin = 0
                    longueurmbin = 0
                    ' Raw form, taken when runs*3 >= 2*nbframes. With 10 frames, 3 runs use the
                    ' run form at 2 + 3 + 1 pad + 6 = 12 bytes, while 7 runs use the raw form at 2
                    ' + 20 = 22 bytes. A leading 0 marks the raw form.
                    tailleMap = tailleMap + 2
                    If pass = 1 Then
                        bw.Write(longueurmbin)
                    End If
                    'faire un tableau avec pour chaque il n'y a pas d'optimisation LongMapBin(i) = 0
                    compteurLine = nbframes - 1
                    ' With compteurLine set to nbframes-1, the final loop writes one index per
                    ' frame.
                    For m = 0 To nbframes - 1
                        MapBin(m) = map_bin(iii + m * 1200)
                    Next

                Else
                    'langer la map
                    longueurmbin = compteurLine + 1
                    tailleMap = tailleMap + 2
                    If pass = 1 Then
                        bw.Write(longueurmbin)
                    End If


                    For jii As Integer = 0 To compteurLine

                        If pass = 1 Then
                            bw.Write(LongMapBin(jii))
                        End If
                        tailleMap = tailleMap + 1

                    Next
                    'vérifier si le nombre est pair / impair :
                    If (compteurLine + 1) Mod 2 = 1 Then
                        ' An odd number of length bytes gets one padding byte, so the Int16
                        ' indexes that follow start at an even offset within the record.
                        If pass = 0 Then
                            tailleMap = tailleMap + 1
                        End If
                        If pass = 1 Then
                            bw.Write(zerobyte)
                        End If
                    End If
                End If

                ' Writes the run indexes, or in raw form one index per frame.
                For jii As Integer = 0 To compteurLine
                    If pass = 1 Then
                        bw.Write(MapBin(jii))
                    End If
                    tailleMap = tailleMap + 2

                Next

            Next

            'écrire le bloc MAP Mirroirs :
            iii = 0
            ' Packs four 3-bit orientation codes per Int16, the first at bits 9 to 11; codes
            ' 1,0,3,5 give 512 + 24 + 5 = 541. Because 1200 is a multiple of 4, a group never
            ' spans two frames, and this block is not counted in tailleMap.
            While iii < 1200 * nbframes
                octet22 = mapMirroirs(iii) * &H8 * &H8 * &H8 + mapMirroirs(iii + 1) * &H8 * &H8 + mapMirroirs(iii + 2) * &H8 + mapMirroirs(iii + 3)
                bw.Write(octet22)
                iii = iii + 4
            End While


            'fin du fichier dans le pointeur
            bw.Close()

        Finally
            'VERIFICATION DE LA FERMETURE
            If (Not IsNothing(bw)) Then
                bw.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Clears the frame count and re-enables the controls that start disabled.
    ''' </summary>
    Private Sub Reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reset.Click
        nbframes = 0
        nbimages.Text = nbframes
        bplay.Enabled = True
        bpause.Enabled = True
        bstop.Enabled = True
        charger.Enabled = True
        adressevideo.Enabled = True
        mode0.Enabled = True
    End Sub

    ''' <summary>
    ''' Checked by compressionRLE at the end of each frame; tilesRLE also stops early when the tile
    ''' limit is hit.
    ''' </summary>
    Private Sub abort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles abort.Click
        fini = True
        annulation = True
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub


End Class
