''' <summary>
''' Marks the classes that place an object on a slide (answer-now badge, countdown clock, response
''' counter, response grid). It declares no members: each object class keeps its own insert and
''' display methods.
''' </summary>
Public Interface IObjectClass
End Interface
