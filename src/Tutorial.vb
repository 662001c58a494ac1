''' <summary>
''' Shows a help window in which each page has a text and a few screenshots. On load, two lists are
''' filled in step, so entry i of tutorialTexts and entry i of images describe the same page, and
''' the three picture boxes are collected into an array. Selecting a list item swaps the label text
''' and lays the page's screenshots out to the right of the list. The screenshots are shrunk to two
''' thirds and wrap onto a new row when they would pass the form's right edge. The selected list
''' index is used directly as the index into both lists.
''' </summary>
Public Class Tutorial
    ''' <summary>
    ''' Page texts, indexed by the list box's selected index.
    ''' </summary>
    Private tutorialTexts As New List(Of String)
    ''' <summary>
    ''' One image list per page, kept the same length as tutorialTexts; an empty list means a page
    ''' with text only.
    ''' </summary>
    Private images As New List(Of List(Of Image))
    ''' <summary>
    ''' Fixed pool of three boxes reused by every page; the pages filled here have at most two
    ''' images each.
    ''' </summary>
    Private picbox(2) As PictureBox
    Private Sub Tutorial_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim imagesSub As List(Of Image)
        picbox(0) = PictureBox1
        picbox(1) = PictureBox2
        picbox(2) = PictureBox3
        ' Each page below adds one text and then one image list, in that order, so both lists stay
        ' aligned.
        tutorialTexts.Add("Klik rechts op een constructieonderdeel om een puntkracht, verdeelde kracht, inwendig scharnier of steunpunt toe te voegen

Je kan ook nieuwe constructie onderdelen toevoegen en zo balken en kolommen met elkaar verbinden
Je kan enkel nieuwe constructie onderdelen in je constructie toevoegen op het einde van een balk,
Als je een vertakking wil in het midden van een balk, dien je van die balk dus twee balkjes te maken die in elkaars verlengde liggen")
        ' A fresh list for each page; reusing the previous one would attach its images to this
        ' page too.
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.AddItem)
        imagesSub.Add(My.Resources.AddConstructionpart)
        images.Add(imagesSub)
        tutorialTexts.Add("Op het uiteinde van een kracht of constructie onderdeel zie je een blauwe blip verschijnen als je daar je muis boven houdt
=> Houd linkermuisknop ingedrukt om de grootte te wijzigen
=> Houd rechtermuisknop ingedrukt om de hoek te wijzigen

Tip:
* Houd CTRL ingedrukt om waarden fijn af te ronden
* Houd CTRL+ALT ingedrukt om waarden grof af te ronden
* Houd bij verdeelde krachten SHIFT ingedrukt om de linker- en rechterkant van de kracht gelijkmatig te vergroten/verkleinen")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.resize)
        images.Add(imagesSub)
        tutorialTexts.Add("Klik centraal op een object om het te verplaatsen

Tip:
* Houd CTRL ingedrukt om te verplaatsen per 0.1m
* Houd CTRL+ALT ingedrukt om te verplaatsen per meter")
        ' This page has no screenshot but still needs an empty list so the indexes stay aligned.
        imagesSub = New List(Of Image)
        images.Add(imagesSub)
        tutorialTexts.Add("In de snelmenu's (rechtsklikken) zie je letters staan rechts. Dit zijn de bijhorende sneltoetsen
Houd je muis boven het object waar je de actie op wil toepassen en gebruik de bijhorende sneltoets
Vb: houd je muis boven een balk en druk op ""p"" om een puntkracht toe te voegen")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.AddItem)
        images.Add(imagesSub)
        tutorialTexts.Add("Je kan ook zelf exacte waarden invoeren via het snelmenu voor de ligging, grootte en hoek")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.input)
        images.Add(imagesSub)
        tutorialTexts.Add("* Houd bij het slepen CTRL ingedrukt om waarden fijn af te ronden
* Houd bij het slepen CTRL+ALT ingedrukt om waarden grof af te ronden")
        ' An empty entry again, keeping the later pages on their matching index.
        images.Add(New List(Of Image))
        tutorialTexts.Add("Klik rechts op een object om het te verwijderen of gebruik de delete knop terwijl je muis boven een object staat.")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.delete)
        images.Add(imagesSub)
        tutorialTexts.Add("Je kan bestaande steunpunten makkelijk vervangen naar een ander type steunpunt via het snelmenu of de overeenkomstige sneltoets (r, s, b, e)

r = Roloplegging, s = Scharnier, b = inklemming Begin balk, e = inklemming Einde balk")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.replace)
        images.Add(imagesSub)
        tutorialTexts.Add("Vink ""Berekeningen"" aan om het venster met de berekeningen van de reactiekrachten en spanningen weer te geven")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.berekeningen)
        images.Add(imagesSub)
        tutorialTexts.Add("Vink ""NVM"" aan om het venster met de NVM-lijnen zichtbaar te maken
Je kan de lijnen verslepen om ze beter in beeld te krijgen
Je kan via + en - op je toetsenbord de schaal van de objecten vergroten/verkleinen
Houd tegelijk SHIFT ingedrukt om enkel de schaal van de tekst vergroten/verkleinen
Je kan via het scrolwiel van je muis in- en uitzoomen")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.NVM)
        images.Add(imagesSub)
        tutorialTexts.Add("Je kan via + en - op je toetsenbord de schaal van krachten en NVM-lijnen vergroten/verkleinen
Je kan via het scrolwiel van je muis in- en uitzoomen
Je kan het hele beeld verschuiven door met de linkermuisknop te slepen op een constructie onderdeel of op een lege ruimte in het beeld")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.scale)
        imagesSub.Add(My.Resources.NVM)
        images.Add(imagesSub)
        tutorialTexts.Add("Gebruik de sneltoets ""w"" om de zwarte achtergrond te veranderen naar een witte achtergrond.
dit zal de kosten voor je inkt besparen")
        imagesSub = New List(Of Image)
        imagesSub.Add(My.Resources.black)
        imagesSub.Add(My.Resources.white)
        images.Add(imagesSub)
        ' Set last, since selecting raises SelectedIndexChanged, which reads both lists by this
        ' index and needs them already filled.
        ListBox1.SelectedIndex = 0
    End Sub


    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Label1.Text = tutorialTexts(ListBox1.SelectedIndex)
        ' Images start 10 px below the label and 10 px right of the list box.
        Dim y As Integer = Label1.Bottom + 10
        Dim x As Integer = ListBox1.Right + 10
        ' Hide every box first so a page with fewer images does not keep showing the previous
        ' page's extra ones.
        For i = 0 To 2
            picbox(i).Visible = False
        Next
        For i = 0 To images(ListBox1.SelectedIndex).Count - 1
            ' A Nothing entry is skipped; its box stays hidden and x does not advance.
            If Not IsNothing(images(ListBox1.SelectedIndex)(i)) Then
                picbox(i).Image = images(ListBox1.SelectedIndex)(i)
                ' Shown at two thirds size: a 300 x 150 image gets a 200 x 100 box; the Double
                ' result is rounded when stored in the Integer size.
                picbox(i).Width = images(ListBox1.SelectedIndex)(i).Width * 2 / 3
                picbox(i).Height = images(ListBox1.SelectedIndex)(i).Height * 2 / 3
                ' The first image never wraps; later ones start a new row when their right edge
                ' would come within 10 px of the form width, dropping by the previous box's height
                ' plus a 10 px gap.
                If i > 0 And x + picbox(i).Width > Me.Width - 10 Then
                    'move to line below
                    y += picbox(i - 1).Height + 10
                    x = 10 + ListBox1.Right
                End If
                picbox(i).Top = y
                picbox(i).Left = x
                ' The next box starts 10 px right of this one.
                x = x + picbox(i).Width + 10
                picbox(i).Visible = True
            End If
        Next
    End Sub
End Class
