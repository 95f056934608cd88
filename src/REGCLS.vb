''' <summary>
''' Holds flags for registering COM class objects; SINGLEUSE is zero, so it adds no bit when
''' combined.
''' </summary>
<Flags>
Friend Enum REGCLS As UInteger

  SINGLEUSE = 0
  MULTIPLEUSE = 1
  MULTI_SEPARATE = 2
  SUSPENDED = 4
  SURROGATE = 8

End Enum
