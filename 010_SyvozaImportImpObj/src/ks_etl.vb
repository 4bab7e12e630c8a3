''' <summary>
''' Declares fixed-layout record structures and holds no logic. Their field order and VBFixedString
''' widths set the byte layout these records take under Visual Basic FileGet/FilePut and Len, so
''' reordering, adding or resizing a field changes the record length and misreads data already
''' written. Many text fields are preceded by a Byte field named with an s prefix, and that pairing
''' must be kept when fields are edited. Fields such as remise, pv, montant and ca are 6-character
''' strings rather than numbers.
''' </summary>
Friend Structure cClient
    Dim statusto As Integer
    Dim senseigne As Byte
    ''' <summary>
    ''' The width of 20 applies only when the record is read or written: in memory the String can be
    ''' any length, and on write it is padded or cut to 20 characters.
    ''' </summary>
    <VBFixedString(20)> Dim enseigne As String
    Dim snomsoc As Byte
    <VBFixedString(20)> Dim nomsoc As String
    <VBFixedString(1)> Dim groupe As String
    Dim spays As Byte
    <VBFixedString(20)> Dim pays As String
    Dim smonnaie As Byte
    <VBFixedString(10)> Dim monnaie As String
    Dim srue1liv As Byte
    <VBFixedString(29)> Dim rue1liv As String
    Dim srue2liv As Byte
    <VBFixedString(29)> Dim rue2liv As String
    Dim sdepliv As Byte
    <VBFixedString(29)> Dim depliv As String
    Dim srue1fac As Byte
    <VBFixedString(29)> Dim rue1fac As String
    Dim srue2fac As Byte
    <VBFixedString(29)> Dim rue2fac As String
    Dim sdepfac As Byte
    <VBFixedString(29)> Dim depfac As String
    Dim stel1 As Byte
    <VBFixedString(20)> Dim tel1 As String
    Dim stel2 As Byte
    <VBFixedString(20)> Dim tel2 As String
    Dim sfax As Byte
    <VBFixedString(20)> Dim fax As String
    <VBFixedString(1)> Dim codepv As String
    ''' <summary>
    ''' remise and escompte, like the other 6-character text fields below, are held as text, so any
    ''' arithmetic on them needs a conversion first.
    ''' </summary>
    <VBFixedString(6)> Dim remise As String
    <VBFixedString(6)> Dim escompte As String
    Dim scodetva As Byte
    <VBFixedString(20)> Dim codetva As String
    Dim styp As Byte
    <VBFixedString(17)> Dim typ As String
    Dim srespons As Byte
    <VBFixedString(20)> Dim respons As String
    Dim sclient As Byte
    <VBFixedString(15)> Dim client As String
    Dim sreglib As Byte
    <VBFixedString(20)> Dim reglib As String
    ''' <summary>
    ''' regjrs and regdat are 2-byte Shorts, so only values from -32768 to 32767 fit.
    ''' </summary>
    Dim regjrs As Short
    Dim regdat As Short
    <VBFixedString(6)> Dim encours As String
    <VBFixedString(6)> Dim montantdu As String
    Dim sdomi As Byte
    <VBFixedString(20)> Dim domi As String
    Dim scompte As Byte
    <VBFixedString(15)> Dim compte As String
    Dim sbanque As Byte
    <VBFixedString(7)> Dim banque As String
    Dim sguichet As Byte
    <VBFixedString(5)> Dim guichet As String
    Dim rib As Short
    ''' <summary>
    ''' siren is a 4-byte Integer while rib just above is a 2-byte Short, so the two have different
    ''' ranges.
    ''' </summary>
    Dim siren As Integer
    Dim sobs1 As Byte
    <VBFixedString(30)> Dim obs1 As String
    Dim sobs2 As Byte
    <VBFixedString(30)> Dim obs2 As String
End Structure
''' <summary>
''' CligneFact differs from CligneFactClient only in the width of mois, 6 against 5. That gives
''' 9-byte and 8-byte records (2 + 1 + 6 and 2 + 1 + 5), so a file written with one structure cannot
''' be read with the other.
''' </summary>
Public Structure CligneFact
    Dim num As Short
    Dim sMois As Byte
    <VBFixedString(6)> Dim mois As String
End Structure
Public Structure CligneFactClient
    Dim num As Short
    Dim sMois As Byte
    <VBFixedString(5)> Dim mois As String
End Structure
Friend Structure CVendeur
    Dim sNom As Byte
    <VBFixedString(20)> Dim nom As String
    Dim sPrenom As Byte
    <VBFixedString(10)> Dim prenom As String
    Dim sRue As Byte
    <VBFixedString(30)> Dim rue As String
    Dim sDept As Byte
    <VBFixedString(30)> Dim dept As String
    Dim sTel As Byte
    <VBFixedString(20)> Dim tel As String
End Structure
Friend Structure Cean
    Dim sEan As Byte
    <VBFixedString(15)> Dim ean As String
    ''' <summary>
    ''' num here is a 4-byte Integer, unlike the 2-byte Short num of the CligneFact structures.
    ''' </summary>
    Dim num As Integer
    Dim sLibelle As Byte
    <VBFixedString(20)> Dim libelle As String
End Structure
Friend Structure cEtiq
    Dim scode As Byte
    <VBFixedString(7)> Dim code As String
    <VBFixedString(6)> Dim pa As String
    Dim smodel As Byte
    <VBFixedString(20)> Dim model As String
    Dim num As Integer
    Dim schamp As Byte
    <VBFixedString(20)> Dim champ As String
    ''' <summary>
    ''' qtt is the only numeric field after num. pa, pv and pvsolde stay 6-character text.
    ''' </summary>
    Dim qtt As Short
    <VBFixedString(6)> Dim pv As String
    <VBFixedString(6)> Dim pvsolde As String
End Structure
''' <summary>
''' Every field from num to tpDate matches cFidelNoDetail in name, type, width and order, so the
''' start of a cFidel record has the same layout as a whole cFidelNoDetail record.
''' </summary>
Friend Structure cFidel
    Dim num As Integer
    Dim snom As Byte
    <VBFixedString(20)> Dim nom As String
    Dim sprenom As Byte
    <VBFixedString(20)> Dim prenom As String
    Dim stel As Byte
    <VBFixedString(12)> Dim tel As String
    Dim sadr1 As Byte
    <VBFixedString(30)> Dim adr1 As String
    Dim sadr2 As Byte
    <VBFixedString(30)> Dim adr2 As String
    Dim sdep As Byte
    <VBFixedString(30)> Dim dep As String
    Dim sdateCre As Byte
    <VBFixedString(10)> Dim dateCre As String
    Dim sdateNais As Byte
    <VBFixedString(10)> Dim dateNais As String
    Dim sobs As Byte
    <VBFixedString(30)> Dim obs As String
    Dim passage As Short
    Dim article As Short
    <VBFixedString(6)> Dim ca As String
    Dim tpArt As Short
    <VBFixedString(6)> Dim tpCA As String
    Dim stpDate As Byte
    <VBFixedString(10)> Dim tpDate As String
    Dim nbFidelDet As Short
    ''' <summary>
    ''' 2080 is exactly 20 times the 104 bytes a cFidelDet occupies when each character is written
    ''' as one byte.
    ''' </summary>
    <VBFixedString(2080)> Dim fidelDet As String
End Structure

''' <summary>
''' Stops after tpDate, leaving out nbFidelDet and the 2080-character fidelDet that cFidel carries.
''' </summary>
Friend Structure cFidelNoDetail
    Dim num As Integer
    Dim snom As Byte
    <VBFixedString(20)> Dim nom As String
    Dim sprenom As Byte
    <VBFixedString(20)> Dim prenom As String
    Dim stel As Byte
    <VBFixedString(12)> Dim tel As String
    Dim sadr1 As Byte
    <VBFixedString(30)> Dim adr1 As String
    Dim sadr2 As Byte
    <VBFixedString(30)> Dim adr2 As String
    Dim sdep As Byte
    <VBFixedString(30)> Dim dep As String
    Dim sdateCre As Byte
    <VBFixedString(10)> Dim dateCre As String
    Dim sdateNais As Byte
    <VBFixedString(10)> Dim dateNais As String
    Dim sobs As Byte
    <VBFixedString(30)> Dim obs As String
    Dim passage As Short
    Dim article As Short
    <VBFixedString(6)> Dim ca As String
    Dim tpArt As Short
    <VBFixedString(6)> Dim tpCA As String
    Dim stpDate As Byte
    <VBFixedString(10)> Dim tpDate As String
End Structure

''' <summary>
''' The record size is 104 bytes, one byte per character: 4 for numVente, plus 11, 18, 21, 11, 6 and
''' 21 for each s-byte with its string, plus 6 each for pvente and pvendu.
''' </summary>
Friend Structure cFidelDet
    Dim numVente As Integer
    Dim sdateAchat As Byte
    <VBFixedString(10)> Dim dateAchat As String
    Dim scat As Byte
    <VBFixedString(17)> Dim cat As String
    Dim ssousCat As Byte
    <VBFixedString(20)> Dim souscat As String
    Dim scoul As Byte
    <VBFixedString(10)> Dim coul As String
    Dim stail As Byte
    <VBFixedString(5)> Dim tail As String
    Dim smodele As Byte
    <VBFixedString(20)> Dim modele As String
    <VBFixedString(6)> Dim pvente As String
    <VBFixedString(6)> Dim pvendu As String
End Structure
Friend Structure cAvAc
    Dim snum As Byte
    ''' <summary>
    ''' num is a 10-character string here, while other structures use a numeric num.
    ''' </summary>
    <VBFixedString(10)> Dim num As String
    <VBFixedString(6)> Dim montant As String
    Dim sclient As Byte
    <VBFixedString(15)> Dim client As String
    Dim sdateAvAc As Byte
    <VBFixedString(10)> Dim dateAvAc As String
End Structure
''' <summary>
''' Five 6-character strings, 30 bytes in all, with no s-byte fields in between.
''' </summary>
Friend Structure cPVGros
    <VBFixedString(6)> Dim pv1 As String
    <VBFixedString(6)> Dim pv2 As String
    <VBFixedString(6)> Dim pv3 As String
    <VBFixedString(6)> Dim pv4 As String
    <VBFixedString(6)> Dim pv5 As String
End Structure
