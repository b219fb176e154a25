Imports CRLib80

Module CRLibMatric
   ''' <summary>
   ''' One value shared across the assembly; whatever code set it last is what every reader sees.
   ''' </summary>
   Public MATRIC As TD_SelMatric
End Module
