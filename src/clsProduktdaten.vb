''' <summary>
''' Klasse der Produktdaten. mdlShopConnectOXID.ShopcacheLeeren.vb importiert sie nur (Imports
''' ShopConnectOXID.clsProduktdaten); kein Mitglied wird irgendwo verwendet.
''' </summary>
Public Class clsProduktdaten
End Class
