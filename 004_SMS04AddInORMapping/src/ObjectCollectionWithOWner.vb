Imports System.Collections.ObjectModel
Imports System.Data
Imports SMS04.ApplicationAddIns

''' <summary>
''' Collection von Objekten, die in einer Instanz von Interface int Über eine 2-Seitige Beziehung verknüpft sind.
''' </summary>
''' <typeparam name="MemberType"></typeparam>
''' <typeparam name="InstanceInterfaceType"></typeparam>
''' <typeparam name="OwnerInstanceInterfaceType"></typeparam>
Public Class ObjectCollectionWithOWner(Of MemberType As {New, InstanceInterfaceTypeWithInitialize}, InstanceInterfaceType As IHaveIdentity, OwnerInstanceInterfaceType As IHaveIdentity)
    Inherits ObjectCollectionWithoutOwner(Of MemberType, InstanceInterfaceType)
    ''' <summary>
    ''' Konstruktor: 
    ''' - Ownerobjekt für die Collection
    ''' - DataAdapter: Zugriff auf die Absetztabelle für die Beziehung
    ''' - Name der Collection. 
    ''' - OwnerFieldName (optional): Name des Feldesin der Collection, in dem der Owner eingetragen ist.
    ''' </summary>
    ''' <param name="Owner">Das Owner-Objekt der Relation</param>
    ''' <param name="DataAdapter">Der DataAdapter, über den die Werte aus der Beziehungstabelle gelesen und geschrieben werden.</param>
    ''' <param name="CollectionTableName">Name der Absetztabelle in der Datenbank.</param>
    ''' <param name="UID_FieldName">Name des Feldes der Beziehungtabelle, in dem der eindeutige Wert eingetragen ist.</param>
    ''' <param name="NameFieldName">Name des Feldes in der Relationstabelle, das den Namen (als Zeichenkette) enthält. Der Wert kann auch per Funktion ermittelt werden.</param>
    ''' <param name="OwnerFieldName">Optional: Name des Feldes aus der Beziehungstabelle in dem der Owner eingetragen ist.</param>
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, Optional OwnerFieldName As String = "", Optional FilterFieldName As String = "", Optional ByVal FilterFieldValue As String = "")
        ' All arguments go to the base unchanged; omitted optional names arrive there as empty
        ' strings.
        MyBase.New(Owner, DataAdapter, CollectionTableName, UID_FieldName, NameFieldName, OwnerFieldName, FilterFieldName, FilterFieldValue)
    End Sub

    ''' <summary>
    ''' Konstruktor: 
    ''' - Ownerobjekt für die Collection
    ''' - DataSet: Absetztabelle für die Beziehung
    ''' - Name der Collection. 
    ''' - OwnerFieldName (optional): Name des Feldesin der Collection, in dem der Owner eingetragen ist.
    ''' </summary>
    ''' <param name="Owner">Das Owner-Objekt der Relation</param>
    ''' <param name="DS">Das Dataset, in dem die Werte aus der Beziehungstabelle eingetragen sind.</param>
    ''' <param name="CollectionTableName">Name der Absetztabelle in der Datenbank.</param>
    ''' <param name="UID_FieldName">Name des Feldes der Beziehungtabelle, in dem der eindeutige Wert eingetragen ist.</param>
    ''' <param name="NameFieldName">Name des Feldes in der Relationstabelle, das den Namen (als Zeichenkette) enthält. Der Wert kann auch per Funktion ermittelt werden.</param>
    ''' <param name="OwnerFieldName">Optional: Name des Feldes aus der Beziehungstabelle in dem der Owner eingetragen ist.</param>
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, ByVal DS As DataSet, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, Optional OwnerFieldName As String = "")
        ' This overload offers no filter field or filter value, so rows from the DataSet can
        ' be narrowed only by owner.
        MyBase.New(Owner, DataAdapter, DS, CollectionTableName, UID_FieldName, NameFieldName, OwnerFieldName)
    End Sub

    ''' <summary>
    ''' Zugriff auf den Owner als konkret getypte Instanz
    ''' </summary>
    ''' <value>Owner als konkret getyptes Objekt</value>
    ''' <returns>Owner als konkret getyptes Objekt</returns>
    Public Shadows ReadOnly Property Owner() As OwnerInstanceInterfaceType
        Get
            ' Shadows hides the base property only for callers typed as this class; through a
            ' base-class reference the untyped owner is returned.
            If MyBase.Owner Is Nothing Then
                ' For a value-type OwnerInstanceInterfaceType, Nothing becomes that type's
                ' default value.
                Return Nothing
            Else
                ' Going through CObj lets the compiler accept a cast from the base owner to a
                ' generic type parameter. The cast is checked only at run time, so an owner
                ' given to the constructor that is not an OwnerInstanceInterfaceType throws
                ' InvalidCastException here rather than at construction.
                Return CType(CObj(MyBase.Owner), OwnerInstanceInterfaceType)
            End If
        End Get
    End Property

End Class
