''' <summary>
''' Implementers get a StationChanged call with no arguments and read any new state themselves.
''' </summary>
Public Interface IProcessStation
                Sub StationChanged()
            End Interface
