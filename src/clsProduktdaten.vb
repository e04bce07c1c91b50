''' <summary>
''' Klasse der Produktdaten. mdlShopConnectOXID.13.vb importiert sie nur (Imports
''' ShopConnectOXID.clsProduktdaten); kein Mitglied wird irgendwo verwendet.
''' </summary>
Public Class clsProduktdaten
End Class
