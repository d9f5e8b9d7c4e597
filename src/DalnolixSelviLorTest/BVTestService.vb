' Test settings are kept in two INI-backed forms. BVTestService loads a numbered list of named
' entries from a fixed file into a shared typed collection the first time the class is touched,
' and Save writes that collection back. BVCfgService reads and writes one set of measurement
' settings from a file the caller names, under a single section. It turns its three enums to and
' from short text codes on the way, so the file holds codes rather than enum numbers. The two
' classes share no state; each BVCfgService call creates its own IniData.
Imports Dalnolix.SelviLor

Public Class BVTestService

#Region " Miembros "

    ''' <summary>
    ''' One shared IniData instance serves both the shared constructor and Save. Its current Seccion
    ''' carries over from call to call, so every block of reads or writes first sets Seccion to the
    ''' section it means to use.
    ''' </summary>
    Private Shared BVTestData As New IniData("BV.Test.INI")

    ''' <summary>
    ''' Filled once by the shared constructor. Save writes back whatever the list holds at that
    ''' moment, including changes made through SelviLors.
    ''' </summary>
    Private Shared m_SelviLors As New ColeccionBVCfg

    ''' <summary>
    ''' ReadOnly only stops the reference from being replaced. Callers still get the live collection
    ''' and can add, remove or replace entries, and those edits are what Save persists.
    ''' </summary>
    Public Shared ReadOnly Property SelviLors() As ColeccionBVCfg
        Get
            Return m_SelviLors
        End Get
    End Property

#End Region

#Region " Constructores "


    ''' <summary>
    ''' Runs once, before the first access to any shared member, so SelviLors is already loaded when
    ''' a caller first reads it. If Cantidad is 0 or negative, the loop body never runs and the
    ''' collection stays empty. Each entry's keys are read from its own numbered section.
    ''' </summary>
    Shared Sub New()
        Dim Cantidad As Integer
        Dim Indice As Integer
        Dim uBVCfg As BVCfg
        BVTestData.Seccion = "SelviLors"
        ' The count is read from the summary section before Seccion moves to the numbered
        ' sections, so the order of these two steps matters.
        Cantidad = BVTestData.GetIntValue("Cantidad", 0)
        For Indice = 0 To Cantidad - 1
            ' Sections are numbered from 1 while the index starts at 0. For example, Cantidad = 2
            ' reads SelviLor#1 and SelviLor#2.
            BVTestData.Seccion = "SelviLor#" & (Indice + 1).ToString
            uBVCfg = New BVCfg
            uBVCfg.Nombre = BVTestData.GetStringValue("Nombre", "")
            uBVCfg.Direccion = BVTestData.GetLongValue("Direccion", 0)
            ' Nothing here limits how many entries have Predeterminado set. Several, or none, may
            ' come back True.
            uBVCfg.Predeterminado = BVTestData.GetBoolValue("Predeterminado", False)
            ' Entries are appended in file order, so index i in the collection matches section
            ' SelviLor#(i + 1).
            m_SelviLors.Add(uBVCfg)
        Next Indice
    End Sub

#End Region

#Region " Metodos "


    ''' <summary>
    ''' Writes the count as 0 first, then each entry, then the real count. If an exception escapes
    ''' partway through, the stored count is left at 0, so the next load reads no entries instead of
    ''' a mix of old and new sections.
    ''' </summary>
    Public Shared Sub Save()
        Dim Cantidad As Integer
        Dim Indice As Integer
        Dim uBVCfg As BVCfg
        BVTestData.Seccion = "SelviLors"
        BVTestData.SaveProp("Cantidad", 0)
        Cantidad = m_SelviLors.Count
        ' Sections left over from a longer earlier list, such as SelviLor#5 after saving four
        ' entries, stay in the file. Load ignores them because it reads only Cantidad entries.
        For Indice = 0 To Cantidad - 1
            BVTestData.Seccion = "SelviLor#" & (Indice + 1).ToString
            ' The loop goes by position, so entry 0 lands in SelviLor#1, mirroring the load.
            uBVCfg = m_SelviLors(Indice)
            BVTestData.SaveProp("Nombre", uBVCfg.Nombre)
            BVTestData.SaveProp("Direccion", uBVCfg.Direccion)
            BVTestData.SaveProp("Predeterminado", uBVCfg.Predeterminado)
        Next Indice
        ' Seccion must be switched back here. Otherwise the count would be written into the last
        ' SelviLor#n section, and the load would keep reading the old value.
        BVTestData.Seccion = "SelviLors"
        BVTestData.SaveProp("Cantidad", Cantidad)
    End Sub


#End Region

#Region " Clase "

    ''' <summary>
    ''' Holds one entry as a plain property bag. It does no validation, and Nombre may be Nothing
    ''' until set.
    ''' </summary>
    Public Class BVCfg
#Region " Nombre "
        Private m_Nombre As String

        Public Property Nombre() As String
            Get
                Return m_Nombre
            End Get
            Set(ByVal Value As String)
                m_Nombre = Value
            End Set
        End Property


#End Region
#Region " Direccion "
        Private m_Direccion As Long

        Public Property Direccion() As Long
            Get
                Return m_Direccion
            End Get
            Set(ByVal Value As Long)
                m_Direccion = Value
            End Set
        End Property


#End Region
#Region " Predeterminado "
        Private m_Predeterminado As Boolean

        Public Property Predeterminado() As Boolean
            Get
                Return m_Predeterminado
            End Get
            Set(ByVal Value As Boolean)
                m_Predeterminado = Value
            End Set
        End Property

#End Region

    End Class


#End Region

#Region " Coleccion "

    ''' <summary>
    ''' Typed wrapper over CollectionBase that accepts only BVCfg items. CollectionBase calls the
    ''' On... hooks below around its List operations, so the type checks apply to Add, Insert,
    ''' Remove and the indexer setter alike.
    ''' </summary>
    Public Class ColeccionBVCfg
        Inherits CollectionBase

        ''' <summary>
        ''' Index must be between 0 and Count - 1; the underlying list rejects anything else. The
        ''' setter passes through OnValidate and OnSet.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As BVCfg
            Get
                Return CType(Me.List(index), BVCfg)
            End Get
            Set(ByVal Value As BVCfg)
                Me.List(index) = Value
            End Set
        End Property

        Public Function Add(ByVal value As BVCfg) As Integer
            Return Me.List.Add(value)
        End Function

        ''' <summary>
        ''' BVCfg does not override Equals, so IndexOf, Contains and Remove match by reference. A
        ''' different object with the same field values is not found.
        ''' </summary>
        Public Function IndexOf(ByVal value As BVCfg) As Integer
            Return Me.List.IndexOf(value)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As BVCfg)
            Me.List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As BVCfg)
            Me.List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As BVCfg) As Boolean
            Return Me.List.Contains(value)
        End Function


        ' You can override the OnInsert, OnRemove, OnSet, and OnValidate
        ' methods to specify additional processing to perform either
        ' before or after the indicated operation.
        ' Note:
        ' Inserting, removing, and setting are processes that involve two
        ' stages. The first stage, which includes validation, is completed
        ' before the item is inserted, removed, or set. In the second stage,
        ' the actual insertion, removal, or setting of the item occurs, and
        ' additional processing may be performed.
        '
        ' Other methods (for example, Clear and RemoveAt) do not involve 
        ' the validation stage. Therefore, the On<action> and On<action>Complete
        ' methods are both called in the two stages of the operation.

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As [Object])
            ' A TypeOf check is False for Nothing, so this also rejects a null item, in addition
            ' to OnValidate.
            If Not TypeOf value Is BVCfg Then
                Throw New ArgumentException( _
                   "value must be of type BVCfg.", "value")
            End If
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As [Object])
            If Not TypeOf value Is BVCfg Then
                Throw New ArgumentException( _
                   "value must be of type BVCfg.", "value")
            End If
        End Sub

        Protected Overrides Sub OnSet(ByVal index As Integer, _
           ByVal oldValue As Object, ByVal newValue As Object)
            If Not TypeOf newValue Is BVCfg Then
                Throw New ArgumentException( _
                   "newValue must be of type BVCfg.", "value")
            End If
        End Sub

        ''' <summary>
        ''' CollectionBase runs this before the insert, remove or set hook, so Nothing is refused
        ''' here with an ArgumentException before any item is stored.
        ''' </summary>
        Protected Overrides Sub OnValidate(ByVal value As [Object])
            If value Is Nothing OrElse Not TypeOf value Is BVCfg Then
                Throw New ArgumentException( _
                   "value must be of type BVCfg.", "value")
            End If
        End Sub
    End Class

#End Region

End Class

''' <summary>
''' Loads and saves one MedCfg under the "SelviLor Test" section of a caller-chosen file. The enum
''' converters below decide how each enum appears in the file.
''' </summary>
Public Class BVCfgService

#Region " Miembros "

    ''' <summary>
    ''' Plain holder for the measurement settings. No property checks its range or its relation to
    ''' the others; the only defaults come from Load.
    ''' </summary>
    Public Class MedCfg

        ''' <summary>
        ''' These enum members are stored as text codes, not numbers, so renumbering them does not
        ''' change existing files. Renaming a code in the converters does.
        ''' </summary>
        Public Enum EMag
            Aceleracion
            Velocidad
            Envolvente
        End Enum

        Public Enum EAnl
            Esp
            Fdo
        End Enum

        Public Enum EVen
            Rectangular
            Hanning
            FlatTop
        End Enum

        Private m_Magnitud As EMag

        Public Property Magnitud() As EMag
            Get
                Return m_Magnitud
            End Get
            Set(ByVal Value As EMag)
                m_Magnitud = Value
            End Set
        End Property

        Private m_Analisis As EAnl

        Public Property Analisis() As EAnl
            Get
                Return m_Analisis
            End Get
            Set(ByVal Value As EAnl)
                m_Analisis = Value
            End Set
        End Property

        Private m_Fmax As Single

        Public Property Fmax() As Single
            Get
                Return m_Fmax
            End Get
            Set(ByVal Value As Single)
                m_Fmax = Value
            End Set
        End Property

        Private m_Lineas As Integer

        Public Property Lineas() As Integer
            Get
                Return m_Lineas
            End Get
            Set(ByVal Value As Integer)
                m_Lineas = Value
            End Set
        End Property

        Private m_Fs As Single

        Public Property Fs() As Single
            Get
                Return m_Fs
            End Get
            Set(ByVal Value As Single)
                m_Fs = Value
            End Set
        End Property

        Private m_Muestras As Integer

        Public Property Muestras() As Integer
            Get
                Return m_Muestras
            End Get
            Set(ByVal Value As Integer)
                m_Muestras = Value
            End Set
        End Property

        Private m_Ventana As EVen

        Public Property Ventana() As EVen
            Get
                Return m_Ventana
            End Get
            Set(ByVal Value As EVen)
                m_Ventana = Value
            End Set
        End Property

        Private m_Promedios As Integer

        Public Property Promedios() As Integer
            Get
                Return m_Promedios
            End Get
            Set(ByVal Value As Integer)
                m_Promedios = Value
            End Set
        End Property

        Private m_Sensibilidad As Single

        Public Property Sensibilidad() As Single
            Get
                Return m_Sensibilidad
            End Get
            Set(ByVal Value As Single)
                m_Sensibilidad = Value
            End Set
        End Property

        Private m_VelFmin As Single

        Public Property VelFmin() As Single
            Get
                Return m_VelFmin
            End Get
            Set(ByVal Value As Single)
                m_VelFmin = Value
            End Set
        End Property

        Private m_EnvFInf As Single

        Public Property EnvFInf() As Single
            Get
                Return m_EnvFInf
            End Get
            Set(ByVal Value As Single)
                m_EnvFInf = Value
            End Set
        End Property

        Private m_EnvFSup As Single

        Public Property EnvFSup() As Single
            Get
                Return m_EnvFSup
            End Get
            Set(ByVal Value As Single)
                m_EnvFSup = Value
            End Set
        End Property

    End Class

#End Region

#Region " Constructores "

    ''' <summary>
    ''' Returns Nothing when the section is absent, so callers must check for it before use. When
    ''' the section exists, each missing key falls back to the value passed beside it. For example,
    ''' a file with only Fmax=2000 gives Fmax 2000, Lineas 3200 and Ventana Hanning.
    ''' </summary>
    Public Shared Function Load(ByVal FileName As String) As MedCfg
        Dim Obj As New MedCfg
        Dim Ini As New IniData
        Ini.FileName = FileName
        Ini.Seccion = "SelviLor Test"
        If Not Ini.SeccionExists Then
            Return Nothing
        End If
        ' An unknown code such as "XYZ" maps to Aceleracion through the converter's Case Else, so
        ' a bad value never throws here.
        Obj.Magnitud = MagFromString(Ini.GetStringValue("Magnitud", "ACL"))
        Obj.Analisis = AnlFromString(Ini.GetStringValue("Analisis", "ESP"))
        Obj.Fmax = Ini.GetSingleValue("Fmax", 10000)
        Obj.Lineas = Ini.GetIntValue("Lineas", 3200)
        Obj.Fs = Ini.GetSingleValue("Fs", 24000)
        Obj.Muestras = Ini.GetIntValue("Muestras", 2000)
        Obj.Ventana = VenFromString(Ini.GetStringValue("Ventana", "HAN"))
        Obj.Promedios = Ini.GetIntValue("Promedios", 1)
        Obj.Sensibilidad = Ini.GetSingleValue("Sensibilidad", 100)
        Obj.VelFmin = Ini.GetSingleValue("VelFmin", 5)
        Obj.EnvFInf = Ini.GetSingleValue("EnvFInf", 1000)
        Obj.EnvFSup = Ini.GetSingleValue("EnvFSup", 5000)
        Return Obj
    End Function

    ''' <summary>
    ''' Stops at the first SaveProp that returns 0 and reports False. Keys written before that point
    ''' stay in the file, and the keys after it keep their old values.
    ''' </summary>
    Public Shared Function Save(ByVal FileName As String, ByVal Cfg As MedCfg) As Boolean
        Dim Ini As New IniData
        Ini.FileName = FileName
        Ini.Seccion = "SelviLor Test"
        If Ini.SaveProp("Magnitud", MagToString(Cfg.Magnitud)) = 0 Then Return False
        If Ini.SaveProp("Analisis", AnlToString(Cfg.Analisis)) = 0 Then Return False
        If Ini.SaveProp("Fmax", Cfg.Fmax) = 0 Then Return False
        If Ini.SaveProp("Lineas", Cfg.Lineas) = 0 Then Return False
        If Ini.SaveProp("Fs", Cfg.Fs) = 0 Then Return False
        If Ini.SaveProp("Muestras", Cfg.Muestras) = 0 Then Return False
        If Ini.SaveProp("Ventana", VenToString(Cfg.Ventana)) = 0 Then Return False
        If Ini.SaveProp("Promedios", Cfg.Promedios) = 0 Then Return False
        If Ini.SaveProp("Sensibilidad", Cfg.Sensibilidad) = 0 Then Return False
        If Ini.SaveProp("VelFmin", Cfg.VelFmin) = 0 Then Return False
        If Ini.SaveProp("EnvFInf", Cfg.EnvFInf) = 0 Then Return False
        If Ini.SaveProp("EnvFSup", Cfg.EnvFSup) = 0 Then Return False
        Return True
    End Function

#End Region

#Region " Metodos "

    ''' <summary>
    ''' An enum value outside the three members is saved as "". MagFromString later reads that as
    ''' Aceleracion.
    ''' </summary>
    Private Shared Function MagToString(ByVal Value As MedCfg.EMag) As String
        Select Case Value
            Case MedCfg.EMag.Aceleracion
                Return "ACL"
            Case MedCfg.EMag.Velocidad
                Return "VEL"
            Case MedCfg.EMag.Envolvente
                Return "ENV"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The match is exact and case-sensitive: "acl" is not "ACL" and falls to the Aceleracion
    ''' default.
    ''' </summary>
    Private Shared Function MagFromString(ByVal Value As String) As MedCfg.EMag
        Select Case Value
            Case "ACL"
                Return MedCfg.EMag.Aceleracion
            Case "VEL"
                Return MedCfg.EMag.Velocidad
            Case "ENV"
                Return MedCfg.EMag.Envolvente
            Case Else
                Return MedCfg.EMag.Aceleracion
        End Select
    End Function

    ''' <summary>
    ''' Here Case Else writes "FDO", while AnlFromString maps unknown text to Esp. An out-of-range
    ''' value therefore round-trips as Fdo, not Esp.
    ''' </summary>
    Private Shared Function AnlToString(ByVal Value As MedCfg.EAnl) As String
        Select Case Value
            Case MedCfg.EAnl.Esp
                Return "ESP"
            Case MedCfg.EAnl.Fdo
                Return "FDO"
            Case Else
                Return "FDO"
        End Select
    End Function
    ''' <summary>
    ''' Unknown or differently cased text, including "", gives Esp, the same as the "ESP" default
    ''' Load passes.
    ''' </summary>
    Private Shared Function AnlFromString(ByVal Value As String) As MedCfg.EAnl
        Select Case Value
            Case "ESP"
                Return MedCfg.EAnl.Esp
            Case "FDO"
                Return MedCfg.EAnl.Fdo
            Case Else
                Return MedCfg.EAnl.Esp
        End Select
    End Function

    ''' <summary>
    ''' Out-of-range values become "", which VenFromString reads back as Hanning.
    ''' </summary>
    Private Shared Function VenToString(ByVal Value As MedCfg.EVen) As String
        Select Case Value
            Case MedCfg.EVen.Rectangular
                Return "REC"
            Case MedCfg.EVen.Hanning
                Return "HAN"
            Case MedCfg.EVen.FlatTop
                Return "FTP"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Falls back to Hanning, matching the "HAN" default Load passes, so a missing key and a bad
    ''' code give the same result.
    ''' </summary>
    Private Shared Function VenFromString(ByVal Value As String) As MedCfg.EVen
        Select Case Value
            Case "REC"
                Return MedCfg.EVen.Rectangular
            Case "HAN"
                Return MedCfg.EVen.Hanning
            Case "FTP"
                Return MedCfg.EVen.FlatTop
            Case Else
                Return MedCfg.EVen.Hanning
        End Select
    End Function

#End Region

End Class
