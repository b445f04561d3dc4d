Imports System.Resources
Imports System.Runtime.InteropServices

' Allgemeine Informationen über eine Assembly werden über die folgenden 
' Attribute gesteuert. Ändern Sie diese Attributwerte, um die Informationen zu ändern, 
' die mit einer Assembly verknüpft sind.

' Die Sichtbarkeit von Typen in der Assembly auf "False" setzen bewirkt, dass die betreffenden Typen für 
' COM-Komponenten unsichtbar sind. Wenn Sie auf einen Typ aus dieser Assembly von 
' COM aus zugreifen müssen, setzen Sie das ComVisible-Attribut dieses Typs auf "True".
<Assembly: ComVisible(False)> 
