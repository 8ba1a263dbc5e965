''' <summary>
''' The DataSets that Chapter5WebService exchanges. The proxy's XML serializer fills them from the
''' service's answer (schema and diffgram) and writes them back the same way.
''' </summary>
Public Class dsAllCustomers
    Inherits DataSet
End Class

Public Class dsOneCustomer
    Inherits DataSet
End Class
