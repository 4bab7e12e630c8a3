' Declares the fixed-size records used throughout the program, grouped into regions for stock,
' movements, invoices, deliveries and orders, treasury, parameters, log, expense, objective and
' statistics data. Each structure is sequential and gives every string a fixed length through
' VBFixedString. Visual Basic file functions such as FileGet, FilePut and Len use that length to
' size the field, so a record's byte length is the sum of its fields. Several large fixed strings
' are exact multiples of the size of a line structure declared here. The structures hold no
' methods or shared state.
Imports Syvoza.slBase.defs
Imports System.Runtime.InteropServices
Imports Vb = Microsoft.VisualBasic


#Region "stocks"

''' <summary>
''' Field order and the VBFixedString lengths define the stored layout:
''' 4+1+7+1+20+4+1+20+2+6+6+6+6+2 gives 86 bytes per record when fields are written back to back.
''' Moving, resizing or inserting a field shifts every later offset, and existing records would no
''' longer match. It has no access modifier, so it is Friend and visible only inside this assembly.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CStockRefPartiel
  Public status As Integer
  ''' <summary>
  ''' Each s-prefixed Byte sits directly before the fixed string it is named after; keep each pair
  ''' adjacent and in this order in every layout here.
  ''' </summary>
  Public scode As Byte
  <Vb.VBFixedString(7)> Public code As String
  Public smodel As Byte
  <Vb.VBFixedString(20)> Public model As String
  Public num As Integer
  Public schamp As Byte
  <Vb.VBFixedString(20)> Public champ As String
  Public qte As Short
  ''' <summary>
  ''' Prices are held as 6-character fixed strings, not numeric types; FilePut pads a shorter value
  ''' with spaces and cuts a longer one to six characters.
  ''' </summary>
  <Vb.VBFixedString(6)> Public pv As String
  <Vb.VBFixedString(6)> Public pvSolde As String
  <Vb.VBFixedString(6)> Public pam As String
  <Vb.VBFixedString(6)> Public pa As String
  Public nummag As Short
End Structure

''' <summary>
''' Totals 4+2+6+6+6 = 24 bytes. pam comes before pv here, unlike CStockRefPartiel, so the price
''' offsets differ between the two.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CStockQte
  Public num As Integer
  Public qtt As Short
  <Vb.VBFixedString(6)> Public pam As String
  <Vb.VBFixedString(6)> Public pv As String
  <Vb.VBFixedString(6)> Public pvsolde As String
End Structure

''' <summary>
''' A 61-byte record: one Byte followed by a 60-character text.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CStockObservation
  Public sObs As Byte
  <Vb.VBFixedString(60)> Public obs As String
End Structure

''' <summary>
''' Has the same sequence of types and lengths as CStockRefPartiel, 86 bytes, with only qtt and mag
''' named differently. A record written through one therefore reads field for field through the
''' other.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CStockCtl
  Public status As Integer
  Public scode As Byte
  <Vb.VBFixedString(7)> Public code As String
  Public smodel As Byte
  <Vb.VBFixedString(20)> Public model As String
  Public num As Integer
  Public schamp As Byte
  <Vb.VBFixedString(20)> Public champ As String
  Public qtt As Short
  <Vb.VBFixedString(6)> Public pv As String
  <Vb.VBFixedString(6)> Public pvsolde As String
  <Vb.VBFixedString(6)> Public pam As String
  <Vb.VBFixedString(6)> Public pa As String
  Public mag As Short
End Structure

''' <summary>
''' Unlike the other stock records, pa follows code directly instead of coming after the quantity.
''' The total is 4+1+7+6+1+20+4+1+20 = 64 bytes.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CStockRef
  Public status As Integer
  Public scode As Byte
  <Vb.VBFixedString(7)> Public code As String
  <Vb.VBFixedString(6)> Public pa As String
  Public smodel As Byte
  <Vb.VBFixedString(20)> Public model As String
  Public num As Integer
  Public schamp As Byte
  <Vb.VBFixedString(20)> Public champ As String
End Structure

''' <summary>
''' A single Short, so each record is 2 bytes.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CStockAlarm
  Public qte As Short
End Structure
#End Region

#Region "mouvements"
''' <summary>
''' Totals 2+2+6+6+4 = 20 bytes.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure CLigneCom
  Public qte As Short
  Public qtecom As Short
  <Vb.VBFixedString(6)> Public pa As String
  <Vb.VBFixedString(6)> Public pv As String
  Public num As Integer
End Structure

''' <summary>
''' Drops pv from CLigneCom, which gives 2+2+6+4 = 14 bytes.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure CLigneComClient
  Public qte As Short
  Public qtecom As Short
  <Vb.VBFixedString(6)> Public pa As String
  Public num As Integer
End Structure

' structure definissant une ligne de livraison
<StructLayout(LayoutKind.Sequential)> Public Structure CLigneLiv
  ''' <summary>
  ''' Totals 2+6+6+4 = 18 bytes.
  ''' </summary>
  Public qte As Short
  <Vb.VBFixedString(6)> Public pa As String
  <Vb.VBFixedString(6)> Public pv As String
  Public num As Integer

End Structure

' structure definissant une ligne de lignelibre
<StructLayout(LayoutKind.Sequential)> Public Structure CLigneLibreFactClient
  ''' <summary>
  ''' Totals 2+1+30+6 = 39 bytes.
  ''' </summary>
  Public qte As Short
  Public sLibelle As Byte
  <Vb.VBFixedString(30)> Public libelle As String
  <Vb.VBFixedString(6)> Public prix As String
End Structure
' structure definissant une ligne de livraison
<StructLayout(LayoutKind.Sequential)> Public Structure CLigneLivClient
  ''' <summary>
  ''' Identical to CLigneLiv in types, order and length, 18 bytes.
  ''' </summary>
  Public qte As Short
  <Vb.VBFixedString(6)> Public pa As String
  <Vb.VBFixedString(6)> Public pv As String
  Public num As Integer

End Structure

''' <summary>
''' Totals 4+6+6+2+6+6 = 30 bytes. mesremise is a 2-byte Short between the discount and VAT text
''' fields, so later offsets depend on it staying in that position.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure CDetailVente
  Public num As Integer
  <Vb.VBFixedString(6)> Public pvente As String
  <Vb.VBFixedString(6)> Public remise As String
  Public mesremise As Short
  <Vb.VBFixedString(6)> Public tauxtva As String
  <Vb.VBFixedString(6)> Public pa As String

End Structure
#End Region

#Region "Factures"


' Structure decrivant une facture
<StructLayout(LayoutKind.Sequential)> Public Structure CFact
  ''' <summary>
  ''' Each date field is 10 characters. bl is one 90-character fixed string with the Short nbl
  ''' directly after it, and tva is one 30-character field.
  ''' </summary>
  Public sNum As Byte
  <Vb.VBFixedString(10)> Public num As String
  Public sfactDate As Byte
  <Vb.VBFixedString(10)> Public factDate As String
  Public sFourn As Byte
  <Vb.VBFixedString(20)> Public fourn As String
  <Vb.VBFixedString(6)> Public montant As String
  <Vb.VBFixedString(6)> Public montht As String
  Public sDatEch As Byte
  <Vb.VBFixedString(10)> Public DatEch As String
  <Vb.VBFixedString(90)> Public bl As String
  Public nbl As Short
  <Vb.VBFixedString(30)> Public tva As String
  <Vb.VBFixedString(6)> Public remise As String
  <Vb.VBFixedString(6)> Public escompte As String
  <Vb.VBFixedString(6)> Public tp As String
  <Vb.VBFixedString(6)> Public transtva As String
  <Vb.VBFixedString(6)> Public transht As String


End Structure


' Structure decrivant une facture
<StructLayout(LayoutKind.Sequential)> Public Structure CFactClient
  ''' <summary>
  ''' Starts like CFact but inserts the client and numClient pairs and shortens bl to 80 characters,
  ''' so the two invoice layouts are not interchangeable.
  ''' </summary>
  Public sNum As Byte
  <Vb.VBFixedString(10)> Public num As String
  Public sfactDate As Byte
  <Vb.VBFixedString(10)> Public factDate As String
  Public sClient As Byte
  <Vb.VBFixedString(20)> Public client As String
  Public sNumClient As Byte
  <Vb.VBFixedString(15)> Public numClient As String
  <Vb.VBFixedString(6)> Public montant As String
  <Vb.VBFixedString(6)> Public montht As String
  Public sDatEch As Byte
  <Vb.VBFixedString(10)> Public DatEch As String
  <Vb.VBFixedString(80)> Public bl As String
  Public nbl As Short
  <Vb.VBFixedString(30)> Public tva As String
  <Vb.VBFixedString(6)> Public remise As String
  <Vb.VBFixedString(6)> Public escompte As String
  <Vb.VBFixedString(6)> Public tp As String
  <Vb.VBFixedString(6)> Public transtva As String
  <Vb.VBFixedString(6)> Public transht As String
  Public sTranspo As Byte
  <Vb.VBFixedString(20)> Public transpo As String
  ''' <summary>
  ''' One-character fixed strings such as libbool and etat take exactly one byte in the record.
  ''' </summary>
  <Vb.VBFixedString(1)> Public libbool As String
  Public colis As Short
  Public sRegLib As Byte
  <Vb.VBFixedString(20)> Public regLib As String
  Public regjrs As Short
  Public regdat As Short
  Public sLibchq As Byte
  <Vb.VBFixedString(15)> Public libchq As String
  <Vb.VBFixedString(1)> Public etat As String
  Public sPays As Byte
  <Vb.VBFixedString(20)> Public pays As String
  ''' <summary>
  ''' The 780 characters are exactly 20 times the 39-byte CLigneLibreFactClient size, and the Short
  ''' nLignesLibres follows directly.
  ''' </summary>
  <Vb.VBFixedString(780)> Public Ligneslibres As String
  Public nLignesLibres As Short
End Structure

#End Region

#Region "Livraisons"


' Stucture definissant une livraison
<StructLayout(LayoutKind.Sequential)> Public Structure CLiv
  ''' <summary>
  ''' fourn is 25 characters here, against 20 in CFact. consult is a plain Byte and tbl a Short,
  ''' both placed just ahead of det.
  ''' </summary>
  Public sNum As Byte
  <Vb.VBFixedString(10)> Public num As String
  Public sLivDate As Byte
  <Vb.VBFixedString(10)> Public LivDate As String
  Public sFourn As Byte
  <Vb.VBFixedString(25)> Public fourn As String
  <Vb.VBFixedString(6)> Public montant As String
  <Vb.VBFixedString(6)> Public venttot As String
  <Vb.VBFixedString(6)> Public remise As String
  Public consult As Byte
  Public tbl As Short
  ''' <summary>
  ''' The 4500 characters are exactly 250 times the 18-byte CLigneLiv size.
  ''' </summary>
  <Vb.VBFixedString(4500)> Public det As String
  <Vb.VBFixedString(6)> Public com As String
End Structure


' Stucture definissant une livraison
<StructLayout(LayoutKind.Sequential)> Public Structure CLivClient
  ''' <summary>
  ''' Compared with CLiv, omits venttot, remise and com and adds the client and numCli pairs; the
  ''' blank lines inside have no effect on layout.
  ''' </summary>
  Public sNum As Byte
  <Vb.VBFixedString(10)> Public num As String
  Public sLivDate As Byte
  <Vb.VBFixedString(10)> Public LivDate As String
  Public sClient As Byte

  <Vb.VBFixedString(20)> Public client As String
  Public sNumCli As Byte

  <Vb.VBFixedString(15)> Public numCli As String
  <Vb.VBFixedString(6)> Public montant As String

  Public consult As Byte
  Public tbl As Short
  ''' <summary>
  ''' Same 4500-character capacity as CLiv.det, equal to 250 records of the 18-byte CLigneLivClient.
  ''' </summary>
  <Vb.VBFixedString(4500)> Public det As String
End Structure

' Stucture definissant une commande 
<StructLayout(LayoutKind.Sequential)> Public Structure CCom
  ''' <summary>
  ''' num is 9 characters here, while the other invoice, delivery and order records use 10. etat
  ''' follows num directly as a single character.
  ''' </summary>
  Public sNum As Byte
  <Vb.VBFixedString(9)> Public num As String
  <Vb.VBFixedString(1)> Public etat As String
  Public sComDate As Byte
  <Vb.VBFixedString(10)> Public comDate As String
  Public sLivDate As Byte
  <Vb.VBFixedString(10)> Public livDate As String
  Public sFourn As Byte
  <Vb.VBFixedString(25)> Public fourn As String
  Public sClient As Byte
  <Vb.VBFixedString(15)> Public client As String
  <Vb.VBFixedString(6)> Public remise As String
  <Vb.VBFixedString(6)> Public montant As String
  <Vb.VBFixedString(6)> Public montcom As String
  <Vb.VBFixedString(6)> Public venttot As String
  <Vb.VBFixedString(6)> Public ventcom As String
  Public tcom As Short
  ''' <summary>
  ''' The 8000 characters are exactly 400 times the 20-byte CLigneCom size. Together with obs, this
  ''' makes CCom the largest record declared here.
  ''' </summary>
  <Vb.VBFixedString(8000)> Public det As String
  <Vb.VBFixedString(310)> Public obs As String
End Structure

' Stucture definissant une commande client
<StructLayout(LayoutKind.Sequential)> Public Structure CComClient
  ''' <summary>
  ''' Compared with CCom, adds an agent pair and a one-character typ field and limits det to 3500
  ''' characters.
  ''' </summary>
  Public sNum As Byte
  <Vb.VBFixedString(10)> Public num As String
  Public sComDate As Byte
  <Vb.VBFixedString(10)> Public comDate As String
  Public sAgent As Byte
  <Vb.VBFixedString(15)> Public agent As String
  Public sLivDate As Byte
  <Vb.VBFixedString(10)> Public livDate As String
  Public sClient As Byte
  <Vb.VBFixedString(20)> Public client As String
  <Vb.VBFixedString(1)> Public typ As String
  <Vb.VBFixedString(6)> Public montant As String
  <Vb.VBFixedString(6)> Public montcom As String
  Public tcom As Short
  ''' <summary>
  ''' The 3500 characters equal 250 records of the 14-byte CLigneComClient.
  ''' </summary>
  <Vb.VBFixedString(3500)> Public det As String
  <Vb.VBFixedString(93)> Public obs As String
End Structure
#End Region

#Region "tresorerie"
''' <summary>
''' Totals 1+10+1+6+6 = 24 bytes. nature is a plain Byte with no string after it.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure CReglVente
  Public sLibelle As Byte
  <Vb.VBFixedString(10)> Public libelle As String
  Public nature As Byte
  <Vb.VBFixedString(6)> Public montant As String
  <Vb.VBFixedString(6)> Public montdev As String
End Structure

' Structure definissant un reglement
<StructLayout(LayoutKind.Sequential)> Structure CModeRegl
  ''' <summary>
  ''' Holds three long fixed strings, libelle of 420 and jours and dates of 40 characters each. Each
  ''' one is followed by its own Short: maxlib, maxjrs and maxdat.
  ''' </summary>
  <Vb.VBFixedString(420)> Public libelle As String
  Public maxlib As Short
  <Vb.VBFixedString(40)> Public jours As String
  Public maxjrs As Short
  <Vb.VBFixedString(40)> Public dates As String
  Public maxdat As Short
End Structure
#End Region

#Region "parametre"
''' <summary>
''' A 31-byte record: one Byte then a 30-character text.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure CMesRemise
  Public sMesRemise As Byte
  <Vb.VBFixedString(30)> Public mesRemise As String
End Structure

''' <summary>
''' siren, an Integer, and rib, a Short, sit between string pairs. Their binary widths of 4 and 2
''' bytes are part of the offset of every field after them.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CFourn
  Public code As Short
  Public sNom As Byte
  <Vb.VBFixedString(20)> Public nom As String
  Public sRue As Byte
  <Vb.VBFixedString(29)> Public rue As String
  Public sDept As Byte
  <Vb.VBFixedString(29)> Public dept As String
  Public sTel1 As Byte
  <Vb.VBFixedString(20)> Public tel1 As String
  Public sTel2 As Byte
  <Vb.VBFixedString(20)> Public tel2 As String
  Public sRespons As Byte
  <Vb.VBFixedString(20)> Public respons As String
  Public sTelex As Byte
  <Vb.VBFixedString(17)> Public telex As String
  Public siren As Integer
  Public svers As Byte
  <Vb.VBFixedString(17)> Public vers As String
  Public sclient As Byte
  <Vb.VBFixedString(15)> Public client As String
  Public scompte As Byte
  <Vb.VBFixedString(15)> Public compte As String
  Public sbanque As Byte
  <Vb.VBFixedString(7)> Public banque As String
  Public sguichet As Byte
  <Vb.VBFixedString(5)> Public guichet As String
  Public rib As Short
  Public sObs1 As Byte
  <Vb.VBFixedString(30)> Public obs1 As String
  Public sObs2 As Byte
  <Vb.VBFixedString(30)> Public obs2 As String
  <Vb.VBFixedString(6)> Public marge As String
  <Vb.VBFixedString(6)> Public remise As String
  <Vb.VBFixedString(6)> Public tp As String
  Public sArrondi As Byte
  <Vb.VBFixedString(17)> Public arrondi As String
End Structure

''' <summary>
''' The 1520-character libelle follows maxlib, giving 2+1+20+2+1520 = 1545 bytes per record.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CPays
  Public code As Short
  Public snom As Byte
  <Vb.VBFixedString(20)> Public nom As String
  Public maxlib As Short
  <Vb.VBFixedString(1520)> Public libelle As String
End Structure

''' <summary>
''' Eight pairs of one Byte and a 30-character string give 31 × 8 = 248 bytes. decPV and transfert
''' are stored as text like the rest.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CMag
  Public sNom As Byte
  <Vb.VBFixedString(30)> Public nom As String
  Public sSoc As Byte
  <Vb.VBFixedString(30)> Public soc As String
  Public sAddr As Byte
  <Vb.VBFixedString(30)> Public addr As String
  Public sCodeP As Byte
  <Vb.VBFixedString(30)> Public codeP As String
  Public sTel As Byte
  <Vb.VBFixedString(30)> Public tel As String
  Public sInitiales As Byte
  <Vb.VBFixedString(30)> Public initiales As String
  Public sDecPV As Byte
  <Vb.VBFixedString(30)> Public decPV As String
  Public sTransfert As Byte
  <Vb.VBFixedString(30)> Public transfert As String
End Structure

#End Region

#Region "log"
''' <summary>
''' Totals 1+1+10+6+1+25 = 44 bytes. CDepense below has the same shape under different field names.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure CLog
  <Vb.VBFixedString(1)> Public lieu As String
  Public sDate As Byte
  <Vb.VBFixedString(10)> Public dateTrace As String
  <Vb.VBFixedString(6)> Public montant As String
  Public sNature As Byte
  <Vb.VBFixedString(25)> Public nature As String
End Structure
#End Region

#Region "depense"
<StructLayout(LayoutKind.Sequential)> Structure CDepense
  <Vb.VBFixedString(1)> Public lieu As String
  Public sdateDep As Byte
  <Vb.VBFixedString(10)> Public dateDep As String
  <Vb.VBFixedString(6)> Public montant As String
  Public sMotif As Byte
  <Vb.VBFixedString(25)> Public motif As String
End Structure
#End Region

#Region "objectif"
''' <summary>
''' Totals 1+10+6 = 17 bytes per record.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Structure CObjectif
  Public sdateObj As Byte
  <Vb.VBFixedString(10)> Public dateObj As String
  <Vb.VBFixedString(6)> Public pvente As String
End Structure
#End Region

#Region "stat"
''' <summary>
''' dateStat here is an Integer and heure a Short, unlike the 10-character text dates of
''' CStatVendeur and CStatMag. The total is 4+4+6+6+6+1+7+1+20+4+2+1+20+2+1+20 = 105 bytes.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Public Structure CStat
  Public statutsto As Integer
  Public num As Integer
  <Vb.VBFixedString(6)> Public pvente As String
  <Vb.VBFixedString(6)> Public remise As String
  <Vb.VBFixedString(6)> Public pa As String
  Public sCode As Byte
  <Vb.VBFixedString(7)> Public code As String
  Public sModel As Byte
  <Vb.VBFixedString(20)> Public model As String
  Public dateStat As Integer
  Public heure As Short
  Public sVendeur As Byte
  <Vb.VBFixedString(20)> Public vendeur As String
  Public qte As Short
  Public sChamp As Byte
  <Vb.VBFixedString(20)> Public champ As String
End Structure

' Structure utilisee pour enregistre les statistiques des vendeurs
<StructLayout(LayoutKind.Sequential)> Structure CStatVendeur

  ''' <summary>
  ''' Totals 76 bytes. nbrvte and nbrpce are Shorts here but 6-character strings in CStatMag, so the
  ''' same counts are stored differently in the two records.
  ''' </summary>
  Public sdateStat As Byte
  <Vb.VBFixedString(10)> Public dateStat As String
  <Vb.VBFixedString(6)> Public pvente As String
  <Vb.VBFixedString(6)> Public remise As String 'pourcentage
  Public nbrvte As Short
  Public nbrpce As Short
  Public sVendeur As Byte
  <Vb.VBFixedString(20)> Public vendeur As String
  <Vb.VBFixedString(6)> Public pventebis As String
  Public nbrvtebis As Short
  Public nbrpcebis As Short
  <Vb.VBFixedString(6)> Public nbrheure As String 'nbr heures travaillees
  ''' <summary>
  ''' tamp1 and tamp2 each add 6 bytes to the record length.
  ''' </summary>
  <Vb.VBFixedString(6)> Public tamp1 As String
  <Vb.VBFixedString(6)> Public tamp2 As String

End Structure

' Structure utilisee pour enregister les statistiques du magasin
<StructLayout(LayoutKind.Sequential)> Public Structure CStatMag
  ''' <summary>
  ''' Every amount and count is a 6-character string except nbrvtebis and nbrpcebis, which are
  ''' Shorts. The total is 1+10+11×6+2+2+3×6 = 99 bytes.
  ''' </summary>
  Public sdateStat As Byte
  <Vb.VBFixedString(10)> Public dateStat As String
  <Vb.VBFixedString(6)> Public pvente As String
  <Vb.VBFixedString(6)> Public pachat As String
  <Vb.VBFixedString(6)> Public remise As String 'pourcentage
  <Vb.VBFixedString(6)> Public tmarge As String 'pourcentage
  <Vb.VBFixedString(6)> Public espece As String ' montant caisse espece
  <Vb.VBFixedString(6)> Public cheque As String
  <Vb.VBFixedString(6)> Public carte As String
  <Vb.VBFixedString(6)> Public depense As String
  <Vb.VBFixedString(6)> Public nbrvte As String
  <Vb.VBFixedString(6)> Public nbrpce As String
  <Vb.VBFixedString(6)> Public pventebis As String
  Public nbrvtebis As Short
  Public nbrpcebis As Short
  <Vb.VBFixedString(6)> Public nbrheure As String 'nbr heures travaillees
  <Vb.VBFixedString(6)> Public tamp1 As String
  <Vb.VBFixedString(6)> Public tamp2 As String

End Structure


#End Region
