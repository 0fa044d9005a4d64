''' <summary>
''' Implementers get a ProductionLineChanged call with no arguments and fetch what changed
''' themselves.
''' </summary>
Public Interface IProductionLine
                Sub ProductionLineChanged()
            End Interface
