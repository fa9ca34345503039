''' <summary>
''' Holds one Factura record in 26 private String fields, each exposed through exactly one
''' read/write property of the same name. The class does no parsing, validation or arithmetic: each
''' value comes back exactly as it was assigned. So total, subTotal and the tax totals are never
''' checked against the amounts beside them, and whoever fills the object must supply values that
''' already agree.
''' </summary>
Public Class Factura
    ''' <summary>
    ''' Class-level Dim makes these fields Private, so the properties below are the only way other
    ''' code reaches them. Each field starts as Nothing until its property is set.
    ''' </summary>
    Dim _TipoCFDI As String
    Dim _UUID As String
    Dim _FechaTimbrado As String

    Dim _tipoDeComprobante As String

    Dim _Version As String

    Dim _folio As String
    Dim _serie As String
    Dim _fechaEmision As String
    Dim _formaDePago As String
    Dim _metodoDePago As String
    Dim _NumCtaPago As String
    Dim _subTotal As String

    ''' <summary>
    ''' total is not derived from subTotal or the tax fields; it only keeps what a caller assigns.
    ''' </summary>
    Dim _total As String

    Dim _IsrRetenido As String
    Dim _IvaRetenido As String
    Dim _totalImpuestosRetenidos As String

    Dim _IvaTrasladadoTasa0 As String
    Dim _IvaTrasladadoTasa16 As String

    Dim _IepsTasa As String
    Dim _IepsTrasladado As String
    ''' <summary>
    ''' Like total, this is stored as given and never summed from the IEPS or IVA fields.
    ''' </summary>
    Dim _totalImpuestosTrasladados As String

    Dim _rfcEmisor As String
    Dim _nombreEmisor As String
    Dim _regimenEmisor As String

    Dim _rfcReceptor As String
    Dim _nombreReceptor As String


    ''' <summary>
    ''' The property has no As clause, so it is typed Object. Reading gives back the String field.
    ''' Writing converts the value to String implicitly, so assigning 12.5 stores its string form
    ''' and a read returns a String, not the number.
    ''' </summary>
    Public Property TipoCFDI()
        Get
            ' Return and the name-assignment form used by the other getters behave the same here.
            Return _TipoCFDI


        End Get
        Set(ByVal value)

            ' Nothing assigned here stays Nothing in the field rather than becoming an empty
            ' string.
            _TipoCFDI = value
        End Set
    End Property






    Public Property UUID()
        Get
            ' Assigning to the property's own name sets the getter's return value, which is how
            ' every getter below returns its field.
            UUID = _UUID
        End Get
        Set(ByVal value)

            _UUID = value
        End Set
    End Property


    Public Property FechaTimbrado()
        Get
            FechaTimbrado = _FechaTimbrado
        End Get
        Set(ByVal value)

            _FechaTimbrado = value
        End Set
    End Property

    ''' <summary>
    ''' This getter reads _fechaEmision even though that field is declared later in the class;
    ''' declaration order has no effect.
    ''' </summary>
    Public Property FechaEmision()
        Get
            FechaEmision = _fechaEmision
        End Get
        Set(ByVal value)

            _fechaEmision = value
        End Set
    End Property

    Public Property tipoDeComprobante()
        Get
            tipoDeComprobante = _tipoDeComprobante
        End Get
        Set(ByVal value)

            _tipoDeComprobante = value
        End Set
    End Property

    Public Property Version()
        Get
            Version = _Version
        End Get
        Set(ByVal value)

            _Version = value
        End Set
    End Property

    Public Property folio()
        Get
            folio = _folio
        End Get
        Set(ByVal value)

            _folio = value
        End Set
    End Property

    Public Property serie()
        Get
            serie = _serie
        End Get
        Set(ByVal value)

            _serie = value
        End Set
    End Property

    Public Property formaDePago()
        Get
            formaDePago = _formaDePago
        End Get
        Set(ByVal value)

            _formaDePago = value
        End Set
    End Property
    Public Property metodoDePago()
        Get
            metodoDePago = _metodoDePago
        End Get
        Set(ByVal value)

            _metodoDePago = value
        End Set
    End Property


    Public Property NumCtaPago()
        Get
            NumCtaPago = _NumCtaPago
        End Get
        Set(ByVal value)

            _NumCtaPago = value
        End Set
    End Property


    Public Property subTotal()
        Get
            subTotal = _subTotal
        End Get
        Set(ByVal value)

            _subTotal = value
        End Set
    End Property

    Public Property total()
        Get
            total = _total
        End Get
        Set(ByVal value)

            _total = value
        End Set
    End Property

    Public Property IsrRetenido()
        Get
            IsrRetenido = _IsrRetenido
        End Get
        Set(ByVal value)

            _IsrRetenido = value
        End Set
    End Property
    Public Property IvaRetenido()
        Get
            IvaRetenido = _IvaRetenido
        End Get
        Set(ByVal value)

            _IvaRetenido = value
        End Set
    End Property

    Public Property totalImpuestosRetenidos()
        Get
            totalImpuestosRetenidos = _totalImpuestosRetenidos
        End Get
        Set(ByVal value)

            _totalImpuestosRetenidos = value
        End Set
    End Property

    Public Property IvaTrasladadoTasa0()
        Get
            IvaTrasladadoTasa0 = _IvaTrasladadoTasa0
        End Get
        Set(ByVal value)

            _IvaTrasladadoTasa0 = value
        End Set
    End Property

    Public Property IvaTrasladadoTasa16()
        Get
            IvaTrasladadoTasa16 = _IvaTrasladadoTasa16
        End Get
        Set(ByVal value)

            _IvaTrasladadoTasa16 = value
        End Set
    End Property
    Public Property IepsTasa()
        Get
            IepsTasa = _IepsTasa
        End Get
        Set(ByVal value)

            _IepsTasa = value
        End Set
    End Property

    Public Property IepsTrasladado()
        Get
            IepsTrasladado = _IepsTrasladado
        End Get
        Set(ByVal value)

            _IepsTrasladado = value
        End Set
    End Property
    Public Property totalImpuestosTrasladados()
        Get
            totalImpuestosTrasladados = _totalImpuestosTrasladados
        End Get
        Set(ByVal value)

            _totalImpuestosTrasladados = value
        End Set
    End Property


    Public Property rfcEmisor()
        Get
            rfcEmisor = _rfcEmisor
        End Get
        Set(ByVal value)

            _rfcEmisor = value
        End Set
    End Property
    Public Property nombreEmisor()
        Get
            nombreEmisor = _nombreEmisor
        End Get
        Set(ByVal value)

            _nombreEmisor = value
        End Set
    End Property
    Public Property regimenEmisor()
        Get
            regimenEmisor = _regimenEmisor
        End Get
        Set(ByVal value)

            _regimenEmisor = value
        End Set
    End Property


    Public Property rfcReceptor()
        Get
            rfcReceptor = _rfcReceptor
        End Get
        Set(ByVal value)

            _rfcReceptor = value
        End Set
    End Property

    Public Property nombreReceptor()
        Get
            nombreReceptor = _nombreReceptor
        End Get
        Set(ByVal value)

            _nombreReceptor = value
        End Set
    End Property

End Class
