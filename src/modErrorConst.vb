''' <summary>
''' Error codes for the program's modules and forms are built here as compile-time constants, with
''' one block per module. Each block has a Short offset taken from ComponentErrorOffset, which steps
''' down by 100 per block. Each code is vbObjectError plus that offset minus a running index that
''' starts at 0. Within a block the order of the members decides their numbers, so inserting or
''' reordering a member renumbers every code after it. The constants hold no state and need no call
''' order, and because the blocks never overlap, a code's value alone identifies its block and its
''' case.
''' </summary>
Module modErrorConst
    ''' <summary>
    ''' A Short of 264 that no other constant in this module is computed from, so changing it leaves
    ''' every code below unchanged.
    ''' </summary>
    Public Const MagicErrorOffset As Short = 264
    '* Adopt a uniform convention for declaring GLOBAL error codes
    ' Raise-Error code = vbObjectError + ErrOffs<Module> - n
    '
    '* declare ALL ErrOffs* for all modules, classes, etc. here.
    '
    Public Const ComponentErrorOffset As Short = 2764
    ''' <summary>
    ''' Each block offset is ComponentErrorOffset minus a multiple of 100, plus N. Its codes count
    ''' down from the offset to offset - N, so the lowest code of every block ends in 64. N must
    ''' stay below 100 so a block never reaches the base of the block above. Offsets fit in Short;
    ''' codes need Integer because vbObjectError is added. Here the offset is 2768 and the codes run
    ''' from 2768 down to 2764.
    ''' </summary>
    Public Const ErrOffscolMenus As Short = ComponentErrorOffset + 4
    ''' <summary>
    ''' vbObjectError is -2147221504, so this code is -2147218736.
    ''' </summary>
    Public Const ErrcolMenus_RemoveMenuNotFound As Integer = vbObjectError + ErrOffscolMenus
    ''' <summary>
    ''' Offset minus 1 is 2767, so this code is -2147218737. Each following member subtracts one
    ''' more, so the order of the members fixes the numbers.
    ''' </summary>
    Public Const ErrcolMenus_Remove As Integer = vbObjectError + ErrOffscolMenus - 1
    Public Const ErrcolMenus_Add As Integer = vbObjectError + ErrOffscolMenus - 2
    Public Const ErrcolMenus_Init As Integer = vbObjectError + ErrOffscolMenus - 3
    ''' <summary>
    ''' Index 4 equals the +4 in ErrOffscolMenus and lands on the block base 2764, which is
    ''' -2147218740. A sixth code means raising the offset to 2769 first, so that the lowest code
    ''' stays at 2764.
    ''' </summary>
    Public Const ErrcolMenus_Class_Initialize As Integer = vbObjectError + ErrOffscolMenus - 4

    ''' <summary>
    ''' Offset 2665, codes 2665 and 2664.
    ''' </summary>
    Public Const ErrOffsmodMenu As Short = ComponentErrorOffset - 100 + 1
    ''' <summary>
    ''' Offset 2665 with index 0 gives -2147218839.
    ''' </summary>
    Public Const ErrmodMenu_FgetMenuItemInfoNoInfofound As Integer = vbObjectError + ErrOffsmodMenu
    ''' <summary>
    ''' Index 1 equals the +1 in the offset and reaches the base 2664, exactly 100 below the base of
    ''' the colMenus block.
    ''' </summary>
    Public Const ErrmodMenu_InsertNewSubMenu As Integer = vbObjectError + ErrOffsmodMenu - 1

    ''' <summary>
    ''' Single code 2564. Adding a second one means adding 1 to the offset, as the other blocks do.
    ''' </summary>
    Public Const ErrOffsfrmMenu As Short = ComponentErrorOffset - 200
    ''' <summary>
    ''' The offset has no +N, so this single code sits on the base 2564 and equals -2147218940.
    ''' </summary>
    Public Const ErrfrmMenu_Form_Load As Integer = vbObjectError + ErrOffsfrmMenu

    ''' <summary>
    ''' Single code 2464.
    ''' </summary>
    Public Const ErrOffsmodGlobal As Short = ComponentErrorOffset - 300
    ''' <summary>
    ''' Single code on base 2464, which is -2147219040.
    ''' </summary>
    Public Const ErrmodGlobal_CreateArrFromString As Integer = vbObjectError + ErrOffsmodGlobal

    ''' <summary>
    ''' Offset 2367, codes 2367 down to 2364.
    ''' </summary>
    Public Const ErrOffsfrmSearchText As Short = ComponentErrorOffset - 400 + 3
    ''' <summary>
    ''' Index 0 gives 2367, which is -2147219137.
    ''' </summary>
    Public Const ErrfrmSearchText_SearchMultiFromString2 As Integer = vbObjectError + ErrOffsfrmSearchText
    Public Const ErrfrmSearchText_SearchMultiFromString As Integer = vbObjectError + ErrOffsfrmSearchText - 1
    Public Const ErrfrmSearchText_AddMed As Integer = vbObjectError + ErrOffsfrmSearchText - 2
    ''' <summary>
    ''' Index 3 matches the +3 in ErrOffsfrmSearchText and lands on the base 2364, which is
    ''' -2147219140.
    ''' </summary>
    Public Const ErrfrmSearchText_AddRSMED As Integer = vbObjectError + ErrOffsfrmSearchText - 3

    ''' <summary>
    ''' Offset 2265, codes 2265 and 2264.
    ''' </summary>
    Public Const ErrOffsfrmImportDB As Short = ComponentErrorOffset - 500 + 1
    ''' <summary>
    ''' Offset 2265, which is -2147219239.
    ''' </summary>
    Public Const ErrfrmImportDB_InsertSymptome As Integer = vbObjectError + ErrOffsfrmImportDB
    ''' <summary>
    ''' Index 1 reaches the base 2264, which is -2147219240.
    ''' </summary>
    Public Const ErrfrmImportDB_InsertLeitsymptome As Integer = vbObjectError + ErrOffsfrmImportDB - 1

    ''' <summary>
    ''' Offset 2165, codes 2165 and 2164.
    ''' </summary>
    Public Const ErrOffsfrmSRLSS As Short = ComponentErrorOffset - 600 + 1
    ''' <summary>
    ''' Offset 2165, which is -2147219339.
    ''' </summary>
    Public Const ErrfrmSRLSS_SRSymptome As Integer = vbObjectError + ErrOffsfrmSRLSS
    ''' <summary>
    ''' Index 1 reaches the base 2164.
    ''' </summary>
    Public Const ErrfrmSRLSS_SRLS As Integer = vbObjectError + ErrOffsfrmSRLSS - 1

    ''' <summary>
    ''' Single code 2064.
    ''' </summary>
    Public Const ErrOffsmodTreeFunc As Short = ComponentErrorOffset - 700
    ''' <summary>
    ''' Single code 2064, which is -2147219440. frmMain's DeleteChildnodesOfNode code lies in a
    ''' different block, so the two can be told apart by number.
    ''' </summary>
    Public Const ErrmodTreeFunc_DeleteChildnodesOfNode As Integer = vbObjectError + ErrOffsmodTreeFunc

    ''' <summary>
    ''' Offset 1969, codes 1969 down to 1964.
    ''' </summary>
    Public Const ErrOffsfrmAddSympt As Short = ComponentErrorOffset - 800 + 5
    ''' <summary>
    ''' Index 0 gives 1969, which is -2147219535.
    ''' </summary>
    Public Const ErrfrmAddSympt_findLstIndex As Integer = vbObjectError + ErrOffsfrmAddSympt
    Public Const ErrfrmAddSympt_fillcbKoerperTeilebySQL As Integer = vbObjectError + ErrOffsfrmAddSympt - 1
    Public Const ErrfrmAddSympt_FillLstSymptomebySQL As Integer = vbObjectError + ErrOffsfrmAddSympt - 2
    Public Const ErrfrmAddSympt_AddSymp As Integer = vbObjectError + ErrOffsfrmAddSympt - 3
    Public Const ErrfrmAddSympt_SelectSymp As Integer = vbObjectError + ErrOffsfrmAddSympt - 4
    ''' <summary>
    ''' Index 5 equals the +5 in ErrOffsfrmAddSympt and lands on the base 1964, which is
    ''' -2147219540. Adding a code here means raising that +5 first.
    ''' </summary>
    Public Const ErrfrmAddSympt_CheckKoerperTeile As Integer = vbObjectError + ErrOffsfrmAddSympt - 5

    ''' <summary>
    ''' Single code 1864.
    ''' </summary>
    Public Const ErrOffsfrmSearch As Short = ComponentErrorOffset - 900
    ''' <summary>
    ''' Single code 1864, which is -2147219640.
    ''' </summary>
    Public Const ErrfrmSearch_buildqueryLeit As Integer = vbObjectError + ErrOffsfrmSearch

    ''' <summary>
    ''' Offset 1766, codes 1766 down to 1764.
    ''' </summary>
    Public Const ErrOffsfrmAddLS As Short = ComponentErrorOffset - 1000 + 2
    ''' <summary>
    ''' Offset 1766, which is -2147219738.
    ''' </summary>
    Public Const ErrfrmAddLS_AddLS As Integer = vbObjectError + ErrOffsfrmAddLS
    Public Const ErrfrmAddLS_SelectLS As Integer = vbObjectError + ErrOffsfrmAddLS - 1
    ''' <summary>
    ''' Index 2 matches the +2 and lands on the base 1764, which is -2147219740.
    ''' </summary>
    Public Const ErrfrmAddLS_FillLSTBySQL As Integer = vbObjectError + ErrOffsfrmAddLS - 2

    ''' <summary>
    ''' Single code 1664.
    ''' </summary>
    Public Const ErrOffsfrmAddMed As Short = ComponentErrorOffset - 1100
    ''' <summary>
    ''' Single code 1664, which is -2147219840. A second code needs the offset raised to 1665 so
    ''' that the base stays at 1664.
    ''' </summary>
    Public Const ErrfrmAddMed_AddMedikament As Integer = vbObjectError + ErrOffsfrmAddMed

    ''' <summary>
    ''' Offset 1591, codes 1591 down to 1564. Adding a code means raising 27 to 28 and appending -
    ''' 28. That moves every existing code of this block up by one.
    ''' </summary>
    Public Const ErrOffsfrmSymptome As Short = ComponentErrorOffset - 1200 + 27
    ''' <summary>
    ''' Index 0 gives 1591, which is -2147219913. The names disableMenus and enableMenus also appear
    ''' in the frmMain block with different numbers, so the same method name never shares a code
    ''' across blocks.
    ''' </summary>
    Public Const ErrfrmSymptome_disableMenus As Integer = vbObjectError + ErrOffsfrmSymptome
    Public Const ErrfrmSymptome_enableMenus As Integer = vbObjectError + ErrOffsfrmSymptome - 1
    Public Const ErrfrmSymptome_InitTreeviewBySQL As Integer = vbObjectError + ErrOffsfrmSymptome - 2
    Public Const ErrfrmSymptome_RemoveLSNode As Integer = vbObjectError + ErrOffsfrmSymptome - 3
    ''' <summary>
    ''' The NotFound case (1587) has its own number, apart from the general UpdateSymptText code
    ''' (1585), so a handler can separate a missing node from other failures by value alone.
    ''' </summary>
    Public Const ErrfrmSymptome_UpdateSymptTextNodeNotFound As Integer = vbObjectError + ErrOffsfrmSymptome - 4
    Public Const ErrfrmSymptome_RemoveSymptNode As Integer = vbObjectError + ErrOffsfrmSymptome - 5
    Public Const ErrfrmSymptome_UpdateSymptText As Integer = vbObjectError + ErrOffsfrmSymptome - 6
    Public Const ErrfrmSymptome_UpdateKTNodes As Integer = vbObjectError + ErrOffsfrmSymptome - 7
    Public Const ErrfrmSymptome_TransCheck As Integer = vbObjectError + ErrOffsfrmSymptome - 8
    Public Const ErrfrmSymptome_UpdateSymptomTextFromNode As Integer = vbObjectError + ErrOffsfrmSymptome - 9
    Public Const ErrfrmSymptome_UpdateKoerperTeil As Integer = vbObjectError + ErrOffsfrmSymptome - 10
    Public Const ErrfrmSymptome_BuildqueryLeitsymptome As Integer = vbObjectError + ErrOffsfrmSymptome - 11
    Public Const ErrfrmSymptome_Buildquerysymptome As Integer = vbObjectError + ErrOffsfrmSymptome - 12
    ''' <summary>
    ''' Index 13 gives 1578. frmMain's DeleteSymptomeOfKoerperTeil is 1383, so each form's copy of
    ''' this operation keeps a distinct code.
    ''' </summary>
    Public Const ErrfrmSymptome_DeleteSymptomeOfKoerperTeil As Integer = vbObjectError + ErrOffsfrmSymptome - 13
    Public Const ErrfrmSymptome_DeleteLeitsymptome As Integer = vbObjectError + ErrOffsfrmSymptome - 14
    Public Const ErrfrmSymptome_DeleteSymptome As Integer = vbObjectError + ErrOffsfrmSymptome - 15
    Public Const ErrfrmSymptome_DeleteSymptom As Integer = vbObjectError + ErrOffsfrmSymptome - 16
    Public Const ErrfrmSymptome_DeleteLeitSymptom As Integer = vbObjectError + ErrOffsfrmSymptome - 17
    Public Const ErrfrmSymptome_EraseKoerperTeilID As Integer = vbObjectError + ErrOffsfrmSymptome - 18
    Public Const ErrfrmSymptome_addnewSympNode As Integer = vbObjectError + ErrOffsfrmSymptome - 19
    Public Const ErrfrmSymptome_addNewLsNode As Integer = vbObjectError + ErrOffsfrmSymptome - 20
    Public Const ErrfrmSymptome_addSymptome As Integer = vbObjectError + ErrOffsfrmSymptome - 21
    Public Const ErrfrmSymptome_addLeitsymptome As Integer = vbObjectError + ErrOffsfrmSymptome - 22
    Public Const ErrfrmSymptome_initTreeview As Integer = vbObjectError + ErrOffsfrmSymptome - 23
    ''' <summary>
    ''' Index 24 gives 1567. The suffix marks one specific failure of the click handler and not a
    ''' generic error.
    ''' </summary>
    Public Const ErrfrmSymptome_mnuDeldoubles_ClickWrongNodeType As Integer = vbObjectError + ErrOffsfrmSymptome - 24
    Public Const ErrfrmSymptome_tvSympt_OLEStartDrag As Integer = vbObjectError + ErrOffsfrmSymptome - 25
    Public Const ErrfrmSymptome_tvsympt_AfterLabelEditnonodeselected As Integer = vbObjectError + ErrOffsfrmSymptome - 26
    ''' <summary>
    ''' Index 27 equals the +27 in ErrOffsfrmSymptome and lands on the base 1564, which is
    ''' -2147219940.
    ''' </summary>
    Public Const ErrfrmSymptome_tvsympt_AfterLabelEditWrongNodeType As Integer = vbObjectError + ErrOffsfrmSymptome - 27


    ''' <summary>
    ''' Offset 1495, codes 1495 down to 1464.
    ''' </summary>
    Public Const ErrOffsmodDBFunctions As Short = ComponentErrorOffset - 1300 + 31
    ''' <summary>
    ''' Index 0 gives 1495, which is -2147220009. This is the largest block but one, with 32 codes
    ''' from index 0 to 31.
    ''' </summary>
    Public Const ErrmodDBFunctions_DeleteFolder As Integer = vbObjectError + ErrOffsmodDBFunctions
    Public Const ErrmodDBFunctions_UpdateFolder As Integer = vbObjectError + ErrOffsmodDBFunctions - 1
    Public Const ErrmodDBFunctions_InsertFolder As Integer = vbObjectError + ErrOffsmodDBFunctions - 2
    ''' <summary>
    ''' The FolderExists case (1492) is one below InsertFolder's general code (1493), so duplicate
    ''' detection is reported apart from other insert failures.
    ''' </summary>
    Public Const ErrmodDBFunctions_InsertFolderFolderExists As Integer = vbObjectError + ErrOffsmodDBFunctions - 3
    ''' <summary>
    ''' InsertFavoriteAlreadyPresent (1491) pairs with InsertFavorite (1490) in the same way: the
    ''' specific case sits one above the general one.
    ''' </summary>
    Public Const ErrmodDBFunctions_InsertFavoriteAlreadyPresent As Integer = vbObjectError + ErrOffsmodDBFunctions - 4
    Public Const ErrmodDBFunctions_InsertFavorite As Integer = vbObjectError + ErrOffsmodDBFunctions - 5
    Public Const ErrmodDBFunctions_DeleteDoubleLS As Integer = vbObjectError + ErrOffsmodDBFunctions - 6
    Public Const ErrmodDBFunctions_DeleteMedikament As Integer = vbObjectError + ErrOffsmodDBFunctions - 7
    Public Const ErrmodDBFunctions_DeleteSymptomeOfMedikament As Integer = vbObjectError + ErrOffsmodDBFunctions - 8
    Public Const ErrmodDBFunctions_DeleteLeitsymptomeNoLongerNeeded As Integer = vbObjectError + ErrOffsmodDBFunctions - 9
    Public Const ErrmodDBFunctions_DeleteSymptomsNoLongerNeeded As Integer = vbObjectError + ErrOffsmodDBFunctions - 10
    Public Const ErrmodDBFunctions_UpdateMedikamentName As Integer = vbObjectError + ErrOffsmodDBFunctions - 11
    Public Const ErrmodDBFunctions_GetMedikament As Integer = vbObjectError + ErrOffsmodDBFunctions - 12
    Public Const ErrmodDBFunctions_UpdateSymptomKTID2 As Integer = vbObjectError + ErrOffsmodDBFunctions - 13
    ''' <summary>
    ''' The doubleentry case is 1481, next to UpdateSymptomKTID2 at 1482, so a duplicate key can be
    ''' caught separately.
    ''' </summary>
    Public Const ErrmodDBFunctions_UpdateSymptomKTID2doubleentry As Integer = vbObjectError + ErrOffsmodDBFunctions - 14
    Public Const ErrmodDBFunctions_DeleteSymptom As Integer = vbObjectError + ErrOffsmodDBFunctions - 15
    Public Const ErrmodDBFunctions_InsertSymptom As Integer = vbObjectError + ErrOffsmodDBFunctions - 16
    Public Const ErrmodDBFunctions_AddLeitsymptom As Integer = vbObjectError + ErrOffsmodDBFunctions - 17
    ''' <summary>
    ''' Index 18 gives 1477. The general insertSymptomIntoSofMed code is 1467, so the two variants
    ''' differ by 10 and are not adjacent.
    ''' </summary>
    Public Const ErrmodDBFunctions_insertSymptomIntoSofMedRecorddouble As Integer = vbObjectError + ErrOffsmodDBFunctions - 18
    Public Const ErrmodDBFunctions_InsertLeitsymptomIntoLSOM As Integer = vbObjectError + ErrOffsmodDBFunctions - 19
    Public Const ErrmodDBFunctions_UpdateSymptomKTID As Integer = vbObjectError + ErrOffsmodDBFunctions - 20
    Public Const ErrmodDBFunctions_DeleteSymptomFromSOM As Integer = vbObjectError + ErrOffsmodDBFunctions - 21 'SOM = SymptomeOfMedikament
    Public Const ErrmodDBFunctions_DeleteLeitSymptomFromSOM As Integer = vbObjectError + ErrOffsmodDBFunctions - 22
    ''' <summary>
    ''' Index 23 gives 1472. The NotFound case of gupdateLeitsymptom, while the general code for
    ''' that method is 1465 at index 30.
    ''' </summary>
    Public Const ErrmodDBFunctions_gupdateLeitsymptomLeitsymptomNotfound As Integer = vbObjectError + ErrOffsmodDBFunctions - 23
    Public Const ErrmodDBFunctions_DeleteLeitsymptomeOfMedikament As Integer = vbObjectError + ErrOffsmodDBFunctions - 24
    Public Const ErrmodDBFunctions_deletedoublesympt2 As Integer = vbObjectError + ErrOffsmodDBFunctions - 25
    Public Const ErrmodDBFunctions_UpdateSymptomTextFromNode As Integer = vbObjectError + ErrOffsmodDBFunctions - 26
    Public Const ErrmodDBFunctions_updateMedikament As Integer = vbObjectError + ErrOffsmodDBFunctions - 27
    Public Const ErrmodDBFunctions_insertSymptomIntoSofMed As Integer = vbObjectError + ErrOffsmodDBFunctions - 28
    Public Const ErrmodDBFunctions_InsertMedikament As Integer = vbObjectError + ErrOffsmodDBFunctions - 29
    Public Const ErrmodDBFunctions_gupdateLeitsymptom As Integer = vbObjectError + ErrOffsmodDBFunctions - 30
    ''' <summary>
    ''' Index 31 equals the +31 and lands on the base 1464, which is -2147220040. That is exactly
    ''' 100 above frmMain's base of 1364, so the two blocks cannot meet.
    ''' </summary>
    Public Const ErrmodDBFunctions_gupdatekoerperteil As Integer = vbObjectError + ErrOffsmodDBFunctions - 31

    ''' <summary>
    ''' Offset 1409, codes 1409 down to 1364. Keeping the lowest at 1364 leaves the block clear of
    ''' 1464, where modDBFunctions starts.
    ''' </summary>
    Public Const ErrOffsfrmMain As Short = ComponentErrorOffset - 1400 + 45
    ''' <summary>
    ''' Index 0 gives 1409, which is -2147220095. With 46 codes this is the largest block; growing
    ''' it past index 99 would cross into the modDBFunctions range.
    ''' </summary>
    Public Const ErrfrmMain_colMenus_Menuselect As Integer = vbObjectError + ErrOffsfrmMain
    Public Const ErrfrmMain_mnuFav0_ClickInvalidMedID As Integer = vbObjectError + ErrOffsfrmMain - 1
    Public Const ErrfrmMain_InitTreeByArrArrayInvalid As Integer = vbObjectError + ErrOffsfrmMain - 2
    Public Const ErrfrmMain_InitTreeByArr As Integer = vbObjectError + ErrOffsfrmMain - 3
    ''' <summary>
    ''' Index 4 gives 1405. It is a separate code for the case where the database has been copied
    ''' and must be loaded again, apart from other open failures.
    ''' </summary>
    Public Const ErrfrmMain_OpenDatabaseDatabaseCopiedLoadAgain As Integer = vbObjectError + ErrOffsfrmMain - 4
    Public Const ErrfrmMain_initTreeviewCoulNotAddSymptNode As Integer = vbObjectError + ErrOffsfrmMain - 5
    Public Const ErrfrmMain_AddNewVglNodes As Integer = vbObjectError + ErrOffsfrmMain - 6
    Public Const ErrfrmMain_disableMenus As Integer = vbObjectError + ErrOffsfrmMain - 7
    Public Const ErrfrmMain_enableMenus As Integer = vbObjectError + ErrOffsfrmMain - 8
    Public Const ErrfrmMain_UpdateSymptom As Integer = vbObjectError + ErrOffsfrmMain - 9
    Public Const ErrfrmMain_UpdateLS As Integer = vbObjectError + ErrOffsfrmMain - 10
    Public Const ErrfrmMain_RemoveLSNodes As Integer = vbObjectError + ErrOffsfrmMain - 11
    Public Const ErrfrmMain_RemoveSymptomNodes As Integer = vbObjectError + ErrOffsfrmMain - 12
    Public Const ErrfrmMain_UpdateSympNodes As Integer = vbObjectError + ErrOffsfrmMain - 13
    Public Const ErrfrmMain_UpdateLSNodes As Integer = vbObjectError + ErrOffsfrmMain - 14
    Public Const ErrfrmMain_UpdateKTNodes As Integer = vbObjectError + ErrOffsfrmMain - 15
    Public Const ErrfrmMain_tvMed_OLEStartDragWronNode As Integer = vbObjectError + ErrOffsfrmMain - 16
    ''' <summary>
    ''' Index 17 gives 1392.
    ''' </summary>
    Public Const ErrfrmMain_addVergleichsMedikamenteToSymptom As Integer = vbObjectError + ErrOffsfrmMain - 17
    Public Const ErrfrmMain_InitTreeBySQL As Integer = vbObjectError + ErrOffsfrmMain - 18
    Public Const ErrfrmMain_addVergleichsmedikamenteToLS As Integer = vbObjectError + ErrOffsfrmMain - 19
    Public Const ErrfrmMain_mnuProp_ClickSelNodeHasNoProps As Integer = vbObjectError + ErrOffsfrmMain - 20
    Public Const ErrfrmMain_AddNewSympNode As Integer = vbObjectError + ErrOffsfrmMain - 21
    Public Const ErrfrmMain_addLeitsymptome As Integer = vbObjectError + ErrOffsfrmMain - 22
    Public Const ErrfrmMain_UpdateKoerperTeil As Integer = vbObjectError + ErrOffsfrmMain - 23
    Public Const ErrfrmMain_UpdateLeitsymptom As Integer = vbObjectError + ErrOffsfrmMain - 24
    Public Const ErrfrmMain_mnuRename_Click As Integer = vbObjectError + ErrOffsfrmMain - 25
    Public Const ErrfrmMain_DeleteSymptomeOfKoerperTeil As Integer = vbObjectError + ErrOffsfrmMain - 26
    Public Const ErrfrmMain_DeleteSymptom As Integer = vbObjectError + ErrOffsfrmMain - 27
    Public Const ErrfrmMain_DeleteLeitSymptom As Integer = vbObjectError + ErrOffsfrmMain - 28
    Public Const ErrfrmMain_EraseKoerperTeilID As Integer = vbObjectError + ErrOffsfrmMain - 29
    ''' <summary>
    ''' Index 30 gives 1379. It shares a method name with modTreeFunc's single code 2064, but the
    ''' value makes clear which block it belongs to.
    ''' </summary>
    Public Const ErrfrmMain_DeleteChildnodesOfNode As Integer = vbObjectError + ErrOffsfrmMain - 30
    Public Const ErrfrmMain_addnewMedNode As Integer = vbObjectError + ErrOffsfrmMain - 31
    Public Const ErrfrmMain_initTreeview As Integer = vbObjectError + ErrOffsfrmMain - 32
    Public Const ErrfrmMain_addSymptome As Integer = vbObjectError + ErrOffsfrmMain - 33
    Public Const ErrfrmMain_AddNewLSNode As Integer = vbObjectError + ErrOffsfrmMain - 34
    ''' <summary>
    ''' The wrongnodetype case (1374) is one below AddNewLSNode's general code (1375).
    ''' </summary>
    Public Const ErrfrmMain_AddNewLSNodewrongnodetype As Integer = vbObjectError + ErrOffsfrmMain - 35
    Public Const ErrfrmMain_tvMed_AfterLabelEditUndefMed As Integer = vbObjectError + ErrOffsfrmMain - 36
    Public Const ErrfrmMain_InsertLeitsymptom As Integer = vbObjectError + ErrOffsfrmMain - 37
    Public Const ErrfrmMain_tvMed_AfterLabelEditNodenotselected As Integer = vbObjectError + ErrOffsfrmMain - 38
    Public Const ErrfrmMain_mnuAdd_ClickElse As Integer = vbObjectError + ErrOffsfrmMain - 39
    Public Const ErrfrmMain_tvMed_AfterLabelEditFoldernoteditable As Integer = vbObjectError + ErrOffsfrmMain - 40
    ''' <summary>
    ''' Index 41 gives 1368.
    ''' </summary>
    Public Const ErrfrmMain_mnuDelete_ClickDatabaseNotDeletable As Integer = vbObjectError + ErrOffsfrmMain - 41
    Public Const ErrfrmMain_UpdateSymptomTextFromNode As Integer = vbObjectError + ErrOffsfrmMain - 42
    Public Const ErrfrmMain_tvMed_AfterLabelEditfolderDatabaseNoteditable As Integer = vbObjectError + ErrOffsfrmMain - 43
    ''' <summary>
    ''' Index 44 gives 1365, one above the block base. The only code that follows is the general
    ''' tvMed_AfterLabelEdit code, which sits on the base itself.
    ''' </summary>
    Public Const ErrfrmMain_tvMed_AfterLabelEditLeitsymptomnoteditable As Integer = vbObjectError + ErrOffsfrmMain - 44
    ''' <summary>
    ''' vbObjectError + 1364, which is -2147220140.
    ''' </summary>
    Public Const ErrfrmMain_tvMed_AfterLabelEdit As Integer = vbObjectError + ErrOffsfrmMain - 45

End Module
