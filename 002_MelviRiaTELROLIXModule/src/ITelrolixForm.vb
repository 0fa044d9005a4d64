''' <summary>
''' Lets a form be shown inside a given parent control and later removed again.
''' </summary>
Public Interface ITelrolixForm
                Sub ShowForm(parentControl As Control)
                Sub RemoveForm()
            End Interface
