Imports System.ComponentModel

'''<summary>
''' Facilita o processo de desserialização ou serialização de objetos no formato JavaScript Object Notation (JSON). Deve ser compatível com o format 1.1 de acordo com as especificadoes do formato JSON definidas em: http://json.org/
''' </summary>
''' <remarks>A desserialização é executada com a utilização de Reflection para preencher um tipo de objeto em tempo de execução.
''' Alguns tipos podem não ser compatíveis com este processo: por exemplo, é necessário ter pelo menos uma propriedade Get. Confira os comentários do DefaultConstructor
''' Para preencher todos os tipos, principalmente quando deserializar outros tipos de objetos e Namespaces, deve ser utilizado o evento "TypeResolve".
''' </remarks>
<EditorBrowsable(EditorBrowsableState.Advanced)> <Flags()>
Public Enum JsonSerializationTypes
    ''' <summary>
    ''' None is zero, meaning that neither the public nor the non-public property section is
    ''' selected. It is also the value of any unassigned field or variable of this enum type.
    ''' Because it has no bits, HasFlag(None) is always True and (value And None) is always zero. To
    ''' test for an empty selection, compare the value to None with equality.
    ''' </summary>
    None = 0
    ''' <summary>
    ''' Desserializa a seção "PublicProperty:" para o objeto. Este é o default.
    ''' </summary>
    PublicProperties = 1
    ''' <summary>
    ''' Desserializa a seção "NonPublicProperty:" para o objeto.
    ''' </summary>
    PrivateProperties = 2
    ''' <summary>
    ''' All is the combination PublicProperties Or PrivateProperties, so 1 Or 2 gives 3. It is
    ''' written as a literal rather than derived from the other members. Any flag added later must
    ''' be given the next power of two, such as 4, and All must be raised to cover it, such as 7.
    ''' Otherwise All would silently exclude the new section. Check for a single section with (value
    ''' And PrivateProperties) &lt;&gt; 0 or HasFlag, not with equality, because All also contains
    ''' each individual flag.
    ''' </summary>
    All = 3
End Enum
''' <summary>
''' Selects which property sections of a class or property are serialized.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Advanced)>
Public NotInheritable Class JsonSerializationAttribute
    Inherits Attribute

    Private ReadOnly _jsonSerializationTypes As JsonSerializationTypes

    Public Sub New(jsonSerializationTypes As JsonSerializationTypes)
        _jsonSerializationTypes = jsonSerializationTypes
    End Sub

    Public ReadOnly Property JsonSerializationTypes As JsonSerializationTypes
        Get
            Return _jsonSerializationTypes
        End Get
    End Property
End Class
''' <summary>
''' Marks a class or property that is never serialized.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Advanced)>
Public NotInheritable Class JsonHideAttribute
    Inherits Attribute
End Class
''' <summary>
''' A lista da estrutura  TipoPropriedade dizem para o Serializer a maneira em que uma propriedade é processada. Note que alguns tipos não podem ser serializados por completo.
''' </summary>
''' <remarks>Os ToString() de todas as coleções são serializadas. Os objetos fracamente tipados (Variant ou objetos individuais) são serializados com seu tipo e valor.</remarks>
<EditorBrowsable(EditorBrowsableState.Advanced)>
Friend Enum SerializeAsType
    ''' <summary>
    ''' Este tipo representa um BaseValue variável: String, Numeric, Logical o DBNull.
    ''' </summary>
    ''' <remarks>Os valores Decimal e Int64 são tratados de maneira distinta para que o valor da propriedade e o tipo sejam serializados.</remarks>
    BaseValue
    ''' <summary>
    ''' A estrutura é uma coleção de membros non-sharable.
    ''' </summary>
    ''' <remarks>A estrutura não pode ser serializada se um tipo não conhecido de membro não tiver ao menos uma propriedade get ou 
    ''' se o DefaultConstructor não pode ser criado baseado na estratégia de criação padrão.</remarks>
    [Structure]
    ''' <summary>
    ''' A classe possui uma coleção de membros non-sharable.
    ''' </summary>
    ''' <remarks>A classe não pode ser serializada se um tipo não conhecido de membro não tiver ao menos uma propriedade get ou 
    ''' se o DefaultConstructor não pode ser criado baseado na estratégia de criação padrão.</remarks>
    [Class]
    ''' <summary>
    ''' Os membros DataMember da enumeração são serializados como um BaseValue. 
    ''' </summary>
    [Enum]
    ''' <summary>
    ''' A data pode ser um System.Date, System.DateTime ou System.DateTimeOffset.
    ''' Serializada utilizando o padrão "DateTime.ToString("dd MMMM yyyy HH:mm:ss.ffffff K")".
    ''' </summary>
    ''' <remarks>Essa estratégia oferece melhor desempenho dentro de vários domínios que estejam em formatos diferentes.
    ''' Os Timezones (TimeOffsets) podem ser recuperados corretamente sem que oss dados de data e hora sejam perdidos
    ''' (Exceto no caso do DailyLightSavings Time)</remarks>
    [Date]
    ''' <summary>
    ''' For any object that can be enumerated by a Keys property.
    ''' </summary>
    ''' <remarks>A tentativa de serialização sem estar apta a deserializar um dado Dictionary de chaves de maneira possivelmente fracamente tipada. Requer
    ''' DefaultConstructor, uma estratégia de criação, um método Add, a propriedade Item e a propriedade Keys.</remarks>
    Dictionary
    ''' <summary>
    ''' Para qualquer objeto que seja enumerado por um Item Property, IEnumerator, cursor, ToArray ou seleção.
    ''' </summary>
    [List]
    ''' <summary>
    ''' Este tipo é uma string "blindada" que deve ser serializado usando o ToString(), mas de maneira separada porque é uma classe.
    ''' </summary>
    [String]
    ''' <summary>
    ''' O tipo é serializado representado um tipo de membro desconhecido ou BaseValue em cujo ToString o resultado é não escrito.
    ''' É também usado para apresentar um valor NULL de uma classe. A desserialização do texto requer um suporte apropriado
    ''' a TypeResolve ou um construtor padrão na classe.
    ''' </summary>
    ''' <remarks>Se o original não tiver um ToString() único para recriar com sucesso o deserialize, a serialização
    ''' não terá sucesso, mesmo com a ajuda do TypeResolve. As chaves não podem ser objetos, o que significa que uma referencia
    ''' de cada chave na estrutura arquivada para um ToString() apropriado. Uma maneira de se customizar a classe
    ''' para registrar um ToString() é definir a interface ICustomStringSerialize. A desserialização resultará em  
    ''' uma tentativa de análise do texto e do XMLEncoding baseado no tipo de membro. Neste caso, os tipos são 
    ''' Integer, Single, Double, Decimal, Int64, String, Date, Enum, True/False ou Nothing (ou DBNull).
    '''  Se a desserialização de um class custom falhar, o TypeResolve será chamado esperando um valor de "System.Object".
    ''' Este valor será usado em seguida para ser processado como uma estrutura ou como um valor.</remarks>
    [Interface]
End Enum
