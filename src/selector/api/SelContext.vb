Namespace Global.com.sap.bi.et.selector.api

    ''' <summary>Who calls the selector: the web designer's parameter tree.</summary>
    Public Enum SELTCaller
        SELC_WEBWADTREE
    End Enum

    ''' <summary>How the selector runs: as a modal dialog.</summary>
    Public Enum SELTExecutionMode
        SELT_MODAL
    End Enum

    ''' <summary>The texts the selector uses: the designer's technical-name semantic.</summary>
    Public Enum SELTSelectorType
        SELT_WAD_COMPLEX
    End Enum

    ''' <summary>How members are shown: by their key.</summary>
    Public Enum SELTPresentation
        SELC_TECH_NAME
    End Enum

    ''' <summary>How many values, ranges or hierarchy nodes may be selected: one, or any number.</summary>
    Public Enum SELTMultiplicity
        SELT_MULT_ONE
        SELT_MULT_ALL
    End Enum

    ''' <summary>The field of a selected value that holds the value: the low field.</summary>
    Public Enum SELTLowHighFlag
        SELC_LOW_FIELD
    End Enum

    ''' <summary>The operators of a selection; the select-option code is the name without SELC_.</summary>
    Public Enum SELTOperatorType
        SELC_EQ
    End Enum

    Public Class SelOperator
        ''' <summary>The select-option code of the operator: SELC_EQ gives "EQ".</summary>
        Public Shared Function GetSelOptOperatorType(ByVal iOperator As SELTOperatorType) As String
            Return iOperator.ToString.Substring("SELC_".Length)
        End Function
    End Class

    ''' <summary>A context the selector runs in.</summary>
    Public Interface ISelContext
    End Interface

    ''' <summary>
    ''' One selected value of an InfoObject: its internal (Int) and external (Ext) key, each as the
    ''' concatenated value of a compounded InfoObject (the values it is compounded with, then its
    ''' own) and not compounded (NC: its own key only), with its text, sign and operator.
    ''' </summary>
    Public Interface ISelFullSelectedValue
        Property InfoObjectName() As String
        Property ValueLowInt() As String
        Property ValueLowText() As String
        Property LowFlag() As SELTLowHighFlag
        Property ValueSign() As String
        Property ValueOperator() As String
        ReadOnly Property ValueLowExt() As String
        ReadOnly Property ValueLowExtNC() As String
        ReadOnly Property ValueLowIntNC() As String
    End Interface

    Public Interface ISelFullSelectedValues
        ReadOnly Property Count() As Integer
        ReadOnly Property Item(ByVal iIndex As Integer) As ISelFullSelectedValue
        Sub Clear()
        ''' <summary>A new value, not yet added.</summary>
        Function CreateSelectedValue() As ISelFullSelectedValue
        Sub Add(ByVal iValue As ISelFullSelectedValue)
    End Interface

    Friend Class SelFullSelectedValue
        Implements ISelFullSelectedValue

        Public Property InfoObjectName() As String Implements ISelFullSelectedValue.InfoObjectName
        Public Property ValueLowInt() As String Implements ISelFullSelectedValue.ValueLowInt
        Public Property ValueLowText() As String Implements ISelFullSelectedValue.ValueLowText
        Public Property LowFlag() As SELTLowHighFlag Implements ISelFullSelectedValue.LowFlag
        Public Property ValueSign() As String Implements ISelFullSelectedValue.ValueSign
        Public Property ValueOperator() As String Implements ISelFullSelectedValue.ValueOperator
        Public Property ValueLowExt() As String Implements ISelFullSelectedValue.ValueLowExt
        Public Property ValueLowExtNC() As String Implements ISelFullSelectedValue.ValueLowExtNC
        Public Property ValueLowIntNC() As String Implements ISelFullSelectedValue.ValueLowIntNC
    End Class

    Friend Class SelFullSelectedValues
        Implements ISelFullSelectedValues

        Private ReadOnly mValues As New List(Of ISelFullSelectedValue)

        Public ReadOnly Property Count() As Integer Implements ISelFullSelectedValues.Count
            Get
                Return mValues.Count
            End Get
        End Property

        Public ReadOnly Property Item(ByVal iIndex As Integer) As ISelFullSelectedValue Implements ISelFullSelectedValues.Item
            Get
                Return mValues(iIndex)
            End Get
        End Property

        Public Sub Clear() Implements ISelFullSelectedValues.Clear
            mValues.Clear()
        End Sub

        Public Function CreateSelectedValue() As ISelFullSelectedValue Implements ISelFullSelectedValues.CreateSelectedValue
            Return New SelFullSelectedValue
        End Function

        Public Sub Add(ByVal iValue As ISelFullSelectedValue) Implements ISelFullSelectedValues.Add
            mValues.Add(iValue)
        End Sub
    End Class

    ''' <summary>The InfoObject the selector selects members of, and what it allows.</summary>
    Public Class SelSelectionObject
        Public ReadOnly Property TechName() As String
        Public Property ValueMultiplicity() As SELTMultiplicity
        Public Property RangeMultiplicity() As SELTMultiplicity
        Public Property HierMultiplicity() As SELTMultiplicity
        ''' <summary>Values of a compounded InfoObject are given concatenated with the values it is compounded with.</summary>
        Public Property UseConcatenatedValue() As Boolean
        Public Property AllowHierarchies() As Boolean
        Public Property AllowHistory() As Boolean
        Public Property AllowFavourites() As Boolean
        Public Property AllowValueHelp() As Boolean
        Public Property AllowValues() As Boolean

        Friend Sub New(ByVal iTechName As String)
            TechName = iTechName
        End Sub
    End Class

    ''' <summary>What the selector is called for: the InfoObject, the InfoProvider whose members it offers, the selections.</summary>
    Public Class SelContext
        Implements ISelContext

        Public ReadOnly Property SelectionObject() As SelSelectionObject
        Public ReadOnly Property Selections() As ISelFullSelectedValues = New SelFullSelectedValues
        Public Property SelectorType() As SELTSelectorType
        Public Property ExecutionMode() As SELTExecutionMode
        Public Property DisplayFormat() As SELTPresentation
        Public Property AllowExpandCollapse() As Boolean
        ''' <summary>The query or view (its seed) the members come from; Nothing without one.</summary>
        Friend ReadOnly Property InfoProviderName() As String

        Friend Sub New(ByVal iCaller As SELTCaller, ByVal iInfoObjectName As String, ByVal iInfoProviderName As String)
            SelectionObject = New SelSelectionObject(iInfoObjectName)
            InfoProviderName = iInfoProviderName
        End Sub
    End Class

    Public Class SELContextFactory
        ''' <summary>A context for the InfoObject's members, without selections.</summary>
        Public Shared Function GetDefaultContext(ByVal iCaller As SELTCaller, ByVal iInfoObjectName As String) As SelContext
            Return New SelContext(iCaller, iInfoObjectName, Nothing)
        End Function

        ''' <summary>A context for the InfoObject's members in the InfoProvider, without selections.</summary>
        Public Shared Function GetDefaultContext(ByVal iCaller As SELTCaller, ByVal iInfoObjectName As String, ByVal iInfoProviderName As String) As SelContext
            Return New SelContext(iCaller, iInfoObjectName, iInfoProviderName)
        End Function
    End Class

End Namespace
