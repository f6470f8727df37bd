Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing.Drawing2D

Partial Public Class C1

    '(Modul C1)
    '=========================================================================================
    'Tabelle der "Symbole_TELLAVEL" aufbauen
    '=========================================================================================
    Public Shared Sub P10_TabelleTELLAVELSymboleAufbauen()
        ' Precondition: every array filled here must already be dimensioned: TELLAVEL_Grund, TELLAVEL_Block
        ' and GlSym_Grund to at least 3, GlSym_Temp to 4, TELLAVEL_Bild to (3, 15, 4), GlSym_Steu to
        ' (12, 1) and KoSym_Bild to (7, 1). Pfad_PlanEx must end with a backslash, since
        ' "Symbole\..." is appended directly. Image.FromFile throws if a file is missing or is not
        ' a valid image, and the routine then stops with the arrays only partly filled.
        ' Image.FromFile also keeps each file open while its image exists.
        Dim h00_BildBreit As Short
        Dim h01_BildHoch As Short
        Dim h02_Memo As Bitmap
        Dim h03_Memo As Graphics
        Dim h05_Memo As Short
        Dim h06_Memo As Short
        Dim h08_Memo As Short
        Dim h09_PosX As Short
        ' *******************************************
        ' *******************************************

        h09_PosX = 0
        ' h08_Memo stays 0 throughout, so every tile is cut from the top row of its strip.
        h08_Memo = 0
        h05_Memo = 0

        h06_Memo = 0

        'Einlesen der Grund-Symbole "für die Gleisbildseite"
        'neu einlesen wegen eventuell Unterschiede durch Registierung

        'Einlesen des Bildes für einen kleinen Block

        TELLAVEL_Grund(0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm12_Grund.png")) 'TELLAVEL-Block, ohne Tempofeld
        ' Index matches ZoomStufe: 0 to 3 stand for the 12, 17, 35 and 51 pixel sizes.
        TELLAVEL_Grund(1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm17_Grund.png")) 'TELLAVEL-Block, ohne Tempofeld
        TELLAVEL_Grund(2) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm35_Grund.png")) 'TELLAVEL-Block, ohne Tempofeld
        TELLAVEL_Grund(3) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm51_Grund.png")) 'TELLAVEL-Block, ohne Tempofeld

        ' Same zoom-level index as TELLAVEL_Grund, filled from the SymBlock files.
        TELLAVEL_Block(0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymBlock12_Grund.bmp")) 'TELLAVEL-Block, ohne Tempofeld
        TELLAVEL_Block(1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymBlock17_Grund.bmp")) 'TELLAVEL-Block, ohne Tempofeld
        TELLAVEL_Block(2) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymBlock35_Grund.bmp")) 'TELLAVEL-Block, ohne Tempofeld
        TELLAVEL_Block(3) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymBlock51_Grund.bmp")) 'TELLAVEL-Block, ohne Tempofeld


        ' Do ... Loop Until runs the body before testing. The bounds therefore give 16 tiles (0 to
        ' 15) and 5 layers (0 to 4), all of them filled.
        h05_Memo = 0
        Do
            h06_Memo = 0

            Do
                ' Each cell gets its own Image from a separate file read, not a shared reference,
                ' because the tile loops below draw into these images. With one shared object,
                ' every cell would show whichever tile was drawn into it last.
                TELLAVEL_Bild(0, h05_Memo, h06_Memo) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm12_Grund.png")) 'TELLAVEL-Block, ohne Tempofeld
                TELLAVEL_Bild(1, h05_Memo, h06_Memo) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm17_Grund.png")) 'TELLAVEL-Block, ohne Tempofeld
                TELLAVEL_Bild(2, h05_Memo, h06_Memo) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm35_Grund.png")) 'TELLAVEL-Block, ohne Tempofeld
                TELLAVEL_Bild(3, h05_Memo, h06_Memo) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm51_Grund.png")) 'TELLAVEL-Block, ohne Tempofeld
                h06_Memo = h06_Memo + 1
            Loop Until h06_Memo > 4 '"4"=> Die Backgrounds sind vorhanden.

            h05_Memo = h05_Memo + 1
        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        h05_Memo = 0
        Do
            h06_Memo = 0

            Do
                ' Again one separate Image per cell, because the loop below draws a different tile
                ' into every cell.
                GlSym_Steu(h05_Memo, h06_Memo) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")) 'Bild-Background hier kopieren
                h06_Memo = h06_Memo + 1

            Loop Until h06_Memo > 1 '"1"=> Die Symbole existieren nur für ein und für zwei Felder.

            h05_Memo = h05_Memo + 1
        Loop Until h05_Memo > 12 'Betrifft die Richtung.


        'Jetzt Symbol2 hinkopieren
        h00_BildBreit = 35
        h01_BildHoch = 35

        'Bitmap vom TELLAVEL-Stellpult hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SteuStreck20.bmp")), System.Drawing.Bitmap) 'Zum hinkopieren


        ' The nesting order is the reverse of the fill loop above, but it covers the same 13 x 2
        ' cells. Every cell must already hold an image here.
        h06_Memo = 0
        Do
            h05_Memo = 0

            Do
                h03_Memo = System.Drawing.Graphics.FromImage(GlSym_Steu(h05_Memo, h06_Memo))

                ' The two variants sit side by side in one strip. Example: h06_Memo = 1, h05_Memo
                ' = 2 gives x = 420 + 70 = 490. The largest x is 420 + 12 * 35 = 840, so
                ' SteuStreck20.bmp must be at least 875 pixels wide. That also keeps the value
                ' well inside Short.
                h09_PosX = CShort((h06_Memo * 420) + (h05_Memo * h00_BildBreit))


                h03_Memo.DrawImage(h02_Memo, 0, 0, _
                      New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)

                h05_Memo = h05_Memo + 1
            Loop Until h05_Memo > 12 'Betrifft die Richtung.

            h06_Memo = h06_Memo + 1
        Loop Until h06_Memo > 1 '"1"=> Die Symbole existieren nur für ein und für zwei Felder.


        'Einlesen der Norm-Symbole "für die Gleisbildseite"

        'Kleiner Block 12x12 Punkt
        ZoomStufe = 0

        ' Width and height are always set to the same value; every tile is square.
        h00_BildBreit = 12
        h01_BildHoch = 12


        ' Each strip replaces the previous one in h02_Memo. Only the most recently loaded strip is
        ' the source for the loop that follows.
        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm12.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            ' Graphics.FromImage throws for images with an indexed pixel format, so the background
            ' files loaded above must be stored in a non-indexed format or this line fails.
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 0)) 'bild kopieren in Zoomstufe "0".

            ' Tiles lie in one row, left to right. Example: at zoom 0, tile 15 starts at x = 180,
            ' so the 12-pixel strip must be at least 192 pixels wide.
            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            ' DrawImage copies the source rectangle unscaled to the top left of the cell.
            ' Transparent pixels in the strip leave the background showing through.
            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        'Jetzt Mark hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELMark12.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            ' Layer 1 is drawn onto its own copy of the background, not over layer 0, so each
            ' layer is a complete picture on its own.
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 1)) 'bild markieren in Zoomstufe "0".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                  New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8", "12" vorhanden

        'Jetzt Block hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELBlock12.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 2)) 'Block kopieren in Zoomstufe "0".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8", "12" vorhanden

        'Jetzt Fehl hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELFehl12.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 3)) 'Fehl kopieren in Zoomstufe "0".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8", "12"  vorhanden


        'Jetzt Refe hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELRefe12.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 4)) 'Refe kopieren in Zoomstufe "0".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8", "12" vorhanden


        'Mittlerer Block 17x17 Punkt
        ZoomStufe = 1

        h00_BildBreit = 17
        h01_BildHoch = 17


        ' Same pattern as zoom 0, with 17-pixel tiles. Tile 15 starts at x = 255, so the strip
        ' needs at least 272 pixels.
        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm17.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 0)) 'bild kopieren in Zoomstufe "1".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        'Jetzt Mark hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELMark17.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 1)) 'bild markieren in Zoomstufe "1".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                  New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8", und "12" vorhanden

        'Jetzt Block hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELBlock17.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 2)) 'Block kopieren in Zoomstufe "1".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        'Jetzt Fehl hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELFehl17.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 3)) 'Fehl kopieren in Zoomstufe "1".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12"  vorhanden


        'Jetzt Refe hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELRefe17.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 4)) 'Refe kopieren in Zoomstufe "1".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12"  vorhanden

        'Großer Block 35x35 Punkte
        ZoomStufe = 2

        h00_BildBreit = 35
        h01_BildHoch = 35


        ' 35-pixel tiles: tile 15 starts at x = 525, so the strip needs at least 560 pixels.
        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm35.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 0)) 'bild kopieren in Zoomstufe "2".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        'Jetzt Mark hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELMark35.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 1)) 'bild markieren in Zoomstufe "2".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                  New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8", und "12" vorhanden

        'Jetzt Block hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELBlock35.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 2)) 'Block kopieren in Zoomstufe "2".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        'Jetzt Fehl hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELFehl35.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 3)) 'Fehl kopieren in Zoomstufe "2".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12"  vorhanden


        'Jetzt Refe hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELRefe35.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 4)) 'Refe kopieren in Zoomstufe "2".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12"  vorhanden

        'Großer Block 51x51 Punkte
        ZoomStufe = 3

        h00_BildBreit = 51
        h01_BildHoch = 51

        ' 51-pixel tiles: tile 15 starts at x = 765, so the strip needs at least 816 pixels.
        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELNorm51.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 0)) 'bild kopieren in Zoomstufe "3".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        'Jetzt Mark hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELMark51.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 1)) 'bild markieren in Zoomstufe "3".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                  New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8", und "12" vorhanden

        'Jetzt Block hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELBlock51.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 2)) 'Block kopieren in Zoomstufe "3".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        'Jetzt Fehl hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELFehl51.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 3)) 'Fehl kopieren in Zoomstufe "3".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12"  vorhanden


        'Refe hinkopieren

        h02_Memo = CType(System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\TELLAVELRefe51.png")), System.Drawing.Bitmap) 'Zum hinkopieren

        h05_Memo = 0

        Do
            h03_Memo = System.Drawing.Graphics.FromImage(TELLAVEL_Bild(ZoomStufe, h05_Memo, 4)) 'Refe kopieren in Zoomstufe "3".

            h09_PosX = CShort(h05_Memo * h00_BildBreit)

            h03_Memo.DrawImage(h02_Memo, 0, 0, _
                 New Rectangle(h09_PosX, h08_Memo, h00_BildBreit, h01_BildHoch), GraphicsUnit.Pixel)
            h05_Memo = h05_Memo + 1

        Loop Until h05_Memo > 15 '"15"=> Die Bilder sind für 15 unterschiedliche Größen erstellt worden.
        'Bei "Break+Fahrstrasse sind davon lediglich "0-4", "8" und "12" vorhanden

        'Kopfsymbole laden

        KoSym_Bild(0, 0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopNorm_Diag_Links_Oben.bmp"))
        KoSym_Bild(1, 0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopNorm_Diag_Rechts_Oben.bmp"))
        KoSym_Bild(2, 0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopNorm_Diag_Links_Unten.bmp"))
        KoSym_Bild(3, 0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopNorm_Diag_Rechts_Unten.bmp"))

        KoSym_Bild(4, 0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopNorm_Links.bmp"))
        KoSym_Bild(5, 0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopNorm_Oben.bmp"))
        KoSym_Bild(6, 0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopNorm_Rechts.bmp"))
        KoSym_Bild(7, 0) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopNorm_Unten.bmp"))

        KoSym_Bild(0, 1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopMark_Diag_Links_Oben.bmp"))
        KoSym_Bild(1, 1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopMark_Diag_Rechts_Oben.bmp"))
        KoSym_Bild(2, 1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopMark_Diag_Links_Unten.bmp"))
        KoSym_Bild(3, 1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopMark_Diag_Rechts_Unten.bmp"))

        KoSym_Bild(4, 1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopMark_Links.bmp"))
        KoSym_Bild(5, 1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopMark_Oben.bmp"))
        KoSym_Bild(6, 1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopMark_Rechts.bmp"))
        KoSym_Bild(7, 1) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\KopMark_Unten.bmp"))


        'Pfeile für "Anfahren links" und "Anfahren rechts" auf der Gleisbilddarstellung laden

        ''07.01.08 müssen so geladen bleiben (sonst "schwarze" Pfeile) , weil zu gleicher Zeit
        '           gezeichnet = gelesen wird.
        ''Im Debug-Modus kann es kurzfristig passieren, dass ein schwarzer Pfeil dargestellt wird.
        Pfeil_links_Aktiv = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Pfeil_links_Aktiv.bmp"))
        Pfeil_links_Deakt = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Pfeil_links_Deakt.bmp"))
        Pfeil_rechts_Aktiv = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Pfeil_rechts_Aktiv.bmp"))
        Pfeil_rechts_Deakt = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Pfeil_rechts_Deakt.bmp"))

        'Pfeile um Gleisbild zu scrollen laden
        Pfeil_oben_Aktiv = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Pfeil_oben_Aktiv.bmp"))
        Pfeil_oben_Deakt = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Pfeil_oben_Deakt.bmp"))
        Pfeil_unten_Aktiv = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Pfeil_unten_Aktiv.bmp"))
        Pfeil_unten_Deakt = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Pfeil_unten_Deakt.bmp"))

        'Bei Programmstart die alte Festlegung der Dreh- und Spiegelungssymbole lesen

        P94_DrehsymboleLesen() 'Lesen der Festlegung der Dreh- und Spiegelungssymbole

        'Lesen der Dreh- und Spiegelungssymbole
        DrSym_Grund = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymDreh_Grund.bmp")) 'Bild-Background hier kopieren
        DrSym_KippHori = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymDreh_Kippen_Hori.bmp")) 'Bild-Background hier kopieren
        DrSym_KippVert = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymDreh_Kippen_Vert.bmp")) 'Bild-Background hier kopieren

        'Zoom "+" und "-" auf Gleisbilddarstellung laden
        ''07.01.08 müssen so geladen bleiben (sonst "schwarze" Pfeile) , weil zu gleicher Zeit
        '           gezeichnet = gelesen wird.
        ''Im Debug-Modus kann es kurzfristig passieren, dass ein schwarzer Pfeil dargestellt wird.
        Sym_ZoomPlus_Aktiv = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Sym_Zoom_Plus_Aktiv.bmp"))
        Sym_ZoomMinus_Aktiv = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Sym_Zoom_Minus_Aktiv.bmp"))
        Sym_ZoomPlus_Deakt = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Sym_Zoom_Plus_Deakt.bmp"))
        Sym_ZoomMinus_Deakt = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Sym_Zoom_Minus_Deakt.bmp"))
        Sym_Loesch_Aktiv = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymMark_Loesch.bmp"))
        Sym_Loesch_Deakt = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\SymNorm_Loesch.bmp"))


        'Beim Programm-Strat die Grund-Symbole laden, die zeichnet werden sollen.

        'Einlesen entweder aus Grafik-Dateien

        GlSym_Grund(0) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymNorm12_Grund.bmp")) 'Bild-Background ins Feld laden
        GlSym_Grund(1) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymNorm17_Grund.bmp")) 'Bild-Background ins Feld laden
        GlSym_Grund(2) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymNorm35_Grund.bmp")) 'Bild-Background ins Feld laden
        GlSym_Grund(3) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymNorm51_Grund.bmp")) 'Bild-Background ins Feld laden

        ' These are separate objects from GlSym_Grund, even for the same files, so drawing into
        ' one set leaves the other unchanged. Index 4 holds the rotation background, so GlSym_Temp
        ' needs one slot more than GlSym_Grund.
        GlSym_Temp(0) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymNorm12_Grund.bmp")) 'Bild-Background ins Feld laden
        GlSym_Temp(1) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymNorm17_Grund.bmp")) 'Bild-Background ins Feld laden
        GlSym_Temp(2) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymNorm35_Grund.bmp")) 'Bild-Background ins Feld laden
        GlSym_Temp(3) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymNorm51_Grund.bmp")) 'Bild-Background ins Feld laden
        GlSym_Temp(4) = Image.FromFile(SystemPfad(Pfad_PlanEx + "Symbole\SymDreh_Grund.bmp")) 'Bild-Background ins Feld laden


        'Bei Programm-Strat die Cursor-Symbole laden

        Sym_CursorFrage = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Sym_FrageTELLAVEL_Klein.bmp"))

        Sym_CursorHaken = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\Sym_HakenTELLAVEL_Klein.bmp"))


        'Nur vorläufig eingebaut
        ZoomStufe = 2
    End Sub

    ''' <summary>
    ''' Image.FromFile hands the path to GDI+ unchanged, so the "\" of the paths built here becomes
    ''' the system's own separator first.
    ''' </summary>
    Public Shared Function SystemPfad(ByVal Pfad As String) As String
        Return Pfad.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function


End Class
