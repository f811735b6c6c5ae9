' Rebuilds ImageList16 from scratch: it clears the list, then appends icons read from the
' executing assembly's embedded resources, plus the images held by picExtraImage1, picExtraImage2
' and picExtraImage3, in one fixed order. Because the list starts empty, each entry's index is
' simply its position in this sequence. Three ribbon items take their image by index (29, 30 and
' 34), so the sequence and those numbers must agree. Each icon goes through an Icon object that is
' disposed right after AddIcon. Inserting, removing or reordering any entry shifts every later
' index.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' The call order below is the only record of which index holds which icon; there is no lookup
    ''' by name. The indices given in these comments are counted on the assumption that each AddIcon
    ''' call appends exactly one image to the list it is given.
    ''' </summary>
    Private Sub PrepareIcons16()
        Dim Asm As System.Reflection.Assembly
        ' IcStr is reassigned for every icon, and each stream is read only by the Icon built from
        ' it on the next line.
        Dim IcStr As System.IO.Stream

        ' Clearing first makes the indices start at 0 on every call, so a second call yields the
        ' same layout instead of a list twice as long.
        Me.ImageList16.Images.Clear()
        ' GetExecutingAssembly returns the assembly that contains this code, so every resource
        ' named below must be embedded in that assembly rather than in one it references; the one
        ' Asm value serves every lookup.
        Asm = System.Reflection.Assembly.GetExecutingAssembly()

        ' Resource names must match the manifest names exactly, including case. When no resource
        ' matches, GetManifestResourceStream returns Nothing and the Icon constructor on the next
        ' line throws. That ends the method and leaves the list holding only the entries added so
        ' far. ClearAll becomes index 0.
        IcStr = Asm.GetManifestResourceStream("ClearAll.ico")
        ' The Using block disposes Ic at End Using, so whatever AddIcon puts into ImageList16 must
        ' not depend on Ic staying alive after the call returns.
        Using Ic As New Icon(IcStr)
            ' AddIcon takes the target list as an argument, and every call in this method passes
            ' ImageList16.
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Every block repeats the same three steps. Only the resource name changes, and the
        ' block's place in the sequence fixes its index; here RepositoryServer16 becomes index 1.
        IcStr = Asm.GetManifestResourceStream("RepositoryServer16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("RepositoryUserGroup.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("RepositoryUser.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Counting on one per block, Copy lands at index 4, Cut at 5, DataSource at 6, Delete at
        ' 7, and so on.
        IcStr = Asm.GetManifestResourceStream("Copy.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Cut.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("DataSource.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Delete.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Find.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("FolderClosed.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("FolderOpened.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("New.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Open.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("PageSetup.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Paste.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Printer is index 15, PrinterPicture 16 and PrinterSetup 17 by the running count.
        IcStr = Asm.GetManifestResourceStream("Printer.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("PrinterPicture.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("PrinterSetup.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Properties.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Redo.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Refresh.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Rename.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Replace.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Repository.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Save is index 24 and SaveAll 25, with Solutions, Suitcase and Undo following at 26 to
        ' 28.
        IcStr = Asm.GetManifestResourceStream("Save.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("SaveAll.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Solutions.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Suitcase.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Undo.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The Comment resource is the thirtieth entry, index 29, which the next line reads. Its
        ' name carries a PowerPanels. prefix that the entries before it lack, and the string must
        ' match the embedded name exactly.
        IcStr = Asm.GetManifestResourceStream("PowerPanels.Comment.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using
        ' Index 29 is read right after the Comment icon is added, so RBShowComments gets that
        ' icon. Adding or removing any of the 29 blocks above gives the button a different image,
        ' or makes this line throw if the list then has fewer than 30 entries.
        Me.RBShowComments.Image = Me.ImageList16.Images(29)

        ' ExcelDocument becomes index 30, the entry read by the next line.
        IcStr = Asm.GetManifestResourceStream("ExcelDocument.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using
        ' RBSaveAsExcel is set through SmallImage, while RBShowComments above is set through
        ' Image. Each assignment must keep the index of its own icon, here 30.
        Me.RBSaveAsExcel.SmallImage = Me.ImageList16.Images(30)

        ' These two images go in through Images.Add rather than AddIcon and take indices 31 and
        ' 32. They still occupy slots, so removing either one shifts everything after it.
        Me.ImageList16.Images.Add(Me.picExtraImage1.Image)
        Me.ImageList16.Images.Add(Me.picExtraImage2.Image)

        ' The Olap run starts at index 33 with Action, and its entries follow one per block in the
        ' listed order.
        IcStr = Asm.GetManifestResourceStream("Olap.Action.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Olap.Cube takes index 34. That is the index read much later for RSBCubeExplorer, so this
        ' block must stay 35th in the sequence.
        IcStr = Asm.GetManifestResourceStream("Olap.Cube.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.CubeConnected.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.CubeFile.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The Cube state entries CubeConnected, CubeFile, CubePaused, CubeRun, CubeStopped and
        ' CubeUnknown occupy 35 to 40 in that order.
        IcStr = Asm.GetManifestResourceStream("Olap.CubePaused.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.CubeRun.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.CubeStopped.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.CubeUnknown.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Server is index 41, Database 42 and DataMining 43 by the running count.
        IcStr = Asm.GetManifestResourceStream("Olap.Server.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Database.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.DataMining.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The Dimension entries run from Dimension.Generate at 44 to DimensionVirtual at 52.
        ' Dimension.Function is not among them; it is added much later, at 96.
        IcStr = Asm.GetManifestResourceStream("Olap.Dimension.Generate.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Dimension.Organize.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.DimensionMeasures.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.DimensionParentChild.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.DimensionPrivate.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.DimensionRegularShared.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.DimensionStandard.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' DimensionTime is 51 and DimensionVirtual 52, followed by Extract at 53 and Filter at 54.
        IcStr = Asm.GetManifestResourceStream("Olap.DimensionTime.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.DimensionVirtual.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Extract.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Filter.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The three Heirarchy entries take 55 to 57 and Olap.Hierarchy below takes 58. Their names
        ' are spelled differently, and each must match its own embedded resource character for
        ' character.
        IcStr = Asm.GetManifestResourceStream("Olap.HeirarchyAttribute.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.HeirarchyParent.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.HeirarchyRegular.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Hierarchy.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Olap.KPI lands at 59 and is a separate entry from the KPI.ico resource added later at
        ' 121.
        IcStr = Asm.GetManifestResourceStream("Olap.KPI.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The Level icons are added in string order, not numeric order. Level1 is 60, Level10 to
        ' Level16 take 61 to 67, and Level2 to Level9 take 68 to 75. A level number therefore
        ' cannot be turned into an index by one offset across the whole range: Level3, for
        ' example, sits at 69, not 62.
        IcStr = Asm.GetManifestResourceStream("Olap.Level1.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level10.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level11.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level12.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level13.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level14.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level15.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Within Level2 to Level9 the order is numeric again, so Level n for n from 2 to 9 is at
        ' 66 + n; Level5 is 71.
        IcStr = Asm.GetManifestResourceStream("Olap.Level2.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level3.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level4.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level5.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level6.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level7.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level8.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Level9.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' LevelAll follows the numbered levels at 76.
        IcStr = Asm.GetManifestResourceStream("Olap.LevelAll.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The Measure entries run from Measure at 77 to MeasureSession at 81.
        IcStr = Asm.GetManifestResourceStream("Olap.Measure.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.MeasureCalculated.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.MeasureGroup.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Measures.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' MeasureSession is 81, and the Member entries that follow run from Member at 82 to
        ' MemberSession at 89.
        IcStr = Asm.GetManifestResourceStream("Olap.MeasureSession.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Member.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.MemberCache.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.MemberCalculated.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.MemberDefinition.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.MemberDefinitions.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.MemberFunction.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Members.Organize.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.MemberSession.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' NamedSet, NamedSetDefinition and NamedSetDefinitions take 90 to 92. Partition,
        ' Perspective and SetFunction follow at 93 to 95.
        IcStr = Asm.GetManifestResourceStream("Olap.NamedSet.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.NamedSetDefinition.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.NamedSetDefinitions.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Partition.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.Perspective.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Olap.SetFunction.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Dimension.Function sits at 96, apart from the other Dimension entries at 44 to 52.
        IcStr = Asm.GetManifestResourceStream("Olap.Dimension.Function.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Plus at 97 and Minus at 98 follow the Olap entries.
        IcStr = Asm.GetManifestResourceStream("Plus.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Minus.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The third image from a control goes in at index 99, between icon resources. Every entry
        ' after it is one place higher than a count of icon resources alone would give.
        Me.ImageList16.Images.Add(Me.picExtraImage3.Image)

        ' Distribution16 becomes 100 and Segmentation 101.
        IcStr = Asm.GetManifestResourceStream("Distribution16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Segmentation.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The five Simulation entries take 102 to 106 in the order Source, Default, Expected,
        ' Found, Selected.
        IcStr = Asm.GetManifestResourceStream("Simulation.Source.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Simulation.Default.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Simulation.Expected.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Simulation.Found.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Simulation.Selected.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The Report entries fill 107 to 110 in the order Servers, Server, Report, Resources, and
        ' Parameter follows at 111.
        IcStr = Asm.GetManifestResourceStream("Report.Servers.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Report.Server.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Report.Report.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Report.Resources.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Parameter.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The Sql entries run from SqlServer at 112 to SqlPrimaryKey at 119.
        IcStr = Asm.GetManifestResourceStream("SqlServer.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("SqlDatabase.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("SqlTable.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("SqlView.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' SqlStoredProcedure is 116, SqlUserFunction 117 and SqlColumn 118.
        IcStr = Asm.GetManifestResourceStream("SqlStoredProcedure.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("SqlUserFunction.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("SqlColumn.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("SqlPrimaryKey.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using
        ' This index does not point at the entry just added. Index 34 is Olap.Cube, added early in
        ' the Olap run, so this line only has to come after that entry. A change to any of the
        ' first 35 entries changes the image RSBCubeExplorer shows.
        Me.RSBCubeExplorer.SmallImage = Me.ImageList16.Images(34)

        ' Graphs.GraphDisplay takes 120 and KPI.ico 121.
        IcStr = Asm.GetManifestResourceStream("Graphs.GraphDisplay.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The KPI status icons come in triples ordered Up, Down, Flat, starting at 122. The triple
        ' for the nth style starts at 122 + 3 × (n − 1). TrafficLight, the second style, therefore
        ' has Up at 125, Down at 126 and Flat at 127.
        IcStr = Asm.GetManifestResourceStream("KPI.StatusShapeUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusShapeDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusShapeFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusTrafficLightUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusTrafficLightDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusTrafficLightFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusRoadSignUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusRoadSignDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusRoadSignFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Gauge is the fourth style, so its triple starts at 122 + 9 = 131. ReverseGauge, the
        ' fifth, follows at 134 to 136.
        IcStr = Asm.GetManifestResourceStream("KPI.StatusGaugeUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusGaugeDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusGaugeFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusReverseGaugeUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusReverseGaugeDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusReverseGaugeFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusThermometerUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusThermometerDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusThermometerFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Cilinder is the seventh style, so its triple is 122 + 18 = 140 to 142, which agrees with
        ' the running count.
        IcStr = Asm.GetManifestResourceStream("KPI.StatusCilinderUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusCilinderDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusCilinderFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusFaceUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusFaceDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusFaceFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' VarianceArrow is the ninth and last status style, at 122 + 24 = 146 to 148.
        IcStr = Asm.GetManifestResourceStream("KPI.StatusVarianceArrowUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusVarianceArrowDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.StatusVarianceArrowFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' The Trend icons keep the same Up, Down, Flat order. TrendStandardArrow is 149 to 151,
        ' TrendStatusArrow 152 to 154, TrendReversedStatusArrow 155 to 157 and TrendFace 158 to
        ' 160.
        IcStr = Asm.GetManifestResourceStream("KPI.TrendStandardArrowUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendStandardArrowDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendStandardArrowFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendStatusArrowUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendStatusArrowDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendStatusArrowFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendReversedStatusArrowUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendReversedStatusArrowDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendReversedStatusArrowFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' TrendFace is the last triple. Its Flat entry at 160 closes the KPI range that began with
        ' KPI.ico at 121.
        IcStr = Asm.GetManifestResourceStream("KPI.TrendFaceUp16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendFaceDown16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("KPI.TrendFaceFlat16.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Arrow, Boxes and Rating are each five entries numbered 1 to 5 in numeric order, so each
        ' number maps straight to an index. Arrow n is at 160 + n, Boxes n at 165 + n and Rating n
        ' at 170 + n; Rating3, for example, is 173.
        IcStr = Asm.GetManifestResourceStream("Arrow1.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Arrow2.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Arrow3.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Arrow4.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Arrow5.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Boxes1 is 166 and Boxes5 is 170, directly after Arrow5 at 165.
        IcStr = Asm.GetManifestResourceStream("Boxes1.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Boxes2.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Boxes3.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Boxes4.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Boxes5.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Rating1.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Rating2.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Rating3.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        IcStr = Asm.GetManifestResourceStream("Rating4.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

        ' Rating5, at index 175, is the last entry, which gives 176 images in all under the
        ' one-image-per-AddIcon count. No image from index 35 onward is assigned to a control
        ' within this method.
        IcStr = Asm.GetManifestResourceStream("Rating5.ico")
        Using Ic As New Icon(IcStr)
            AddIcon(Ic, Me.ImageList16)
        End Using

    End Sub

End Class
