' Builds the "Logical Functions" catalogue entry for a pivot query function picker and registers
' it with this client. One private method creates a server-side function group owned by this
' client. It fills the group with six server-side function descriptors: Is, IsAncestor, IsEmpty,
' IsGeneration, IsLeaf and IsSibling. Each descriptor carries a name, display label, description,
' syntax template, comment and example. The finished group is then appended to the client's shared
' group collection.
Imports Cydalio.Common




Namespace Connectors.Olap

    Partial Public Class PivotQueryFunctionClient
        Implements IPivotQueryFunctionClient




        ''' <summary>
        ''' The group is registered as the last step, so it holds all six functions once it reaches
        ''' the collection. Running this method again adds a second "Logical Functions" group,
        ''' because nothing here checks for an existing one.
        ''' </summary>
        Private Sub ListOlapLogicalFunctions()

            Dim item As PivotQueryFunction
            Dim mainItem As PivotQueryFunctionGroup
            ' Holds this client through its interface type, which is the form the group
            ' constructor receives as its owner.
            Dim mvarParent As IPivotQueryFunctionClient

            Dim relatedItem As PivotQueryFunction


            mvarParent = Me
            ' The group's three labels are the same text. It is marked as a server group to match
            ' the server-type functions it will hold.
            mainItem = New PivotQueryFunctionGroup(mvarParent, "Logical Functions", "Logical Functions", "Logical Functions", FunctionGroupTypeEnum.Server)

            '================ Is ================
            item = New PivotQueryFunction(mainItem, FuntionTypeEnum.Server)
            item.Name = "Is"
            item.DisplayName = "Is"
            item.Description = "Returns TRUE if two compared objects are equivalent, FALSE otherwise."
            ' In the syntax templates, the text between « and » names an argument the user fills
            ' in, for example «Object 1».
            item.Syntax = "«Object 1» Is «Object 2»"
            item.Comment = "The Is function is typically used for tuples and members to determine whether the objects are idempotent."
            ' Each example starts with a sentence ending in the <BR> line-break markup. The query
            ' expression is appended after it, so the two appear on separate lines wherever the
            ' text is rendered as HTML.
            item.example = "The following example returns FALSE:<BR>"
            relatedItem = item
            relatedItem.example &= "Time.[1996] Is NULL"
            mainItem.PivotQueryFunctions.Add(item)

            '================ IsAncestor ================
            item = New PivotQueryFunction(mainItem, FuntionTypeEnum.Server)
            item.Name = "IsAncestor"
            item.DisplayName = "IsAncestor"
            item.Description = "Returns TRUE if a specified member is an ancestor of another specified member, FALSE otherwise."
            item.Syntax = "IsAncestor(«Member1»,«Member2»)"
            item.Comment = "This function returns TRUE if the member indicated in «Member1» is an ancestor of the member specified in «Member2»."
            item.example = "The following example returns TRUE if [Time].CurrentMember is an ancestor of [Time].[January]:<BR>"
            relatedItem = item
            relatedItem.example &= "IsAncestor([Time].CurrentMember, [Time].[January])"
            mainItem.PivotQueryFunctions.Add(item)

            '================ Is Empty ================
            item = New PivotQueryFunction(mainItem, FuntionTypeEnum.Server)
            item.Name = "IsEmpty"
            item.DisplayName = "IsEmpty"
            item.Description = "Determines if an expression evaluates to the empty cell value."
            item.Syntax = "IsEmpty(«Value Expression»)"
            item.Comment = "Determines if an expression evaluates to the empty cell value."
            ' This example is a single plain sentence, so unlike its neighbours it has no <BR> and
            ' no appended expression.
            item.example = "IsEmpty(Measures.CurrentMember) returns TRUE if Measures.CurrentMember is an empty cell."
            mainItem.PivotQueryFunctions.Add(item)

            '================ IsGeneration ================
            item = New PivotQueryFunction(mainItem, FuntionTypeEnum.Server)
            item.Name = "IsGeneration"
            item.DisplayName = "IsGeneration"
            item.Description = "Returns TRUE if a specified member is in a specified generation, FALSE otherwise."
            item.Syntax = "IsGeneration(«Member»,«Numeric Expression»)"
            item.Comment = "This function returns TRUE if the member indicated in «Member» is in the generation specified in «Numeric Expression». "
            relatedItem = item
            ' The Description is extended in three appended pieces. Each piece ends with a space,
            ' except the last, so the sentences stay separated when joined.
            relatedItem.Description &= "For the purposes of generation indexing, leaf members are generation index 0. "
            relatedItem = item
            relatedItem.Description &= "All other members are part of the reunion of their children generation + 1. "
            relatedItem = item
            relatedItem.Description &= "Because of this, a specific member could belong to more than one generation."
            ' The example passes 2 as the generation number; under the appended rules, a leaf is
            ' generation 0.
            item.example = "The following example returns TRUE if [Time].CurrentMember is part of the second generation:<BR>"
            relatedItem = item
            relatedItem.example &= "IsGeneration([Time].CurrentMember, 2)"
            mainItem.PivotQueryFunctions.Add(item)

            '================ IsIsLeaf ================
            item = New PivotQueryFunction(mainItem, FuntionTypeEnum.Server)
            ' Name and DisplayName differ for this entry. The syntax and example use the
            ' DisplayName spelling, "IsLeaf".
            item.Name = "IsIsLeaf"
            item.DisplayName = "IsLeaf"
            item.Description = "Returns TRUE if a specified member is a leaf member, FALSE otherwise."
            item.Syntax = "IsLeaf(«Member»)"
            item.Comment = "This function returns TRUE if the member indicated in «Member» is a leaf member."
            item.example = "The following example returns TRUE if [Time].CurrentMember is a leaf member:<BR>"
            relatedItem = item
            relatedItem.example &= "IsLeaf([Time].CurrentMember)"
            mainItem.PivotQueryFunctions.Add(item)

            '================ IsSibling ================
            item = New PivotQueryFunction(mainItem, FuntionTypeEnum.Server)
            item.Name = "IsSibling"
            item.DisplayName = "IsSibling"
            item.Description = "Returns TRUE if a specified member is a sibling of another specified member, FALSE otherwise."
            item.Syntax = "IsSibling(«Member1»,«Member2»)"
            item.Comment = "This function returns TRUE if the member indicated in «Member 1» is a sibling of the member specified in «Member 2»."
            item.example = "The following example returns TRUE if [Time].[1995] is a sibling of [Time].[1997]:<BR>"
            relatedItem = item
            relatedItem.example &= "IsSibling([Time].[1995], [Time].[1997])"
            ' Functions are added in the order they are built, so the list order is Is,
            ' IsAncestor, IsEmpty, IsGeneration, IsLeaf, IsSibling.
            mainItem.PivotQueryFunctions.Add(item)

            ' The group joins the client-wide collection only after it is fully populated.
            mvarPivotQueryFunctionGroups.Add(mainItem)
        End Sub



    End Class

End Namespace
