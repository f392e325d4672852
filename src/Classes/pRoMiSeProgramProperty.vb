Namespace pRoMiSeProgramProperty
    Public Class ProgramPropertyFunction

        ' The value of a program property stored in the database, 0 where none is stored.
        Public Shared Function GetProgramPropertyValueInDB(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal programTypeID As Integer, ByVal propertyTypeID As Integer, ByVal propertyID As Integer, ByVal shopID As Integer) As Integer
            ' When no row matches, QueryRow leaves this object unchanged, and Query skips a NULL
            ' value, so in either case PropertyValue keeps its default 0. The not-found text goes
            ' to a literal and is dropped.
            Dim value As New ClsWebInventory.PropertyValue_Data
            objDB.QueryRow("SELECT PropertyValue FROM programpropertyvalue WHERE ProgramTypeID=@p0 AND PropertyTypeID=@p1 AND PropertyID=@p2 AND ShopID=@p3",
                           objCnn, value, "", programTypeID, propertyTypeID, propertyID, shopID)
            Return value.PropertyValue
        End Function
    End Class
End Namespace
