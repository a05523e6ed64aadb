Imports Microsoft.VisualBasic.Compatibility
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.TR

''' <summary>
''' Holds one stored version of a property record together with its child collections. Loading
''' copies each column through the change-tracking setters and then clears hasChanged. Saving never
''' edits a row in place. It closes the current row and inserts a new one, or inserts a first row
''' for a new record. After that it saves the description and every child collection against the
''' same propertyId.
''' </summary>
Public Class RealProperty

    Inherits Norrenia.MVPTax.MD.BR.BRBase
    ''********************************************************************************************
    '''   @class  RealProperty
    '''   @brief  Contains business logic to perform database interaction for real property.
    ''********************************************************************************************
    '*------------------------------private constants-------------------------------*
    '''*-------------------------------------------------------------------------------*
    '''*                           API generated constants                             *
    '''*  You must manually maintain the constants listed here to prevent duplicate   *
    '''*  conflicting constant names.                                                  *
    '''*-------------------------------------------------------------------------------*
    Private Const miPERSISTNORMAL As Integer = 0
    Private Const miPERSISTFORDELINQUENTS As Integer = 1
    Private Const miPERSISTFORDELINQUENTROLL As Integer = 2
    Private Const miPERSISTFORCAMA As Integer = 3
    Private Const miPERSISTFORCHARACTERISTICS As Integer = 4
    '''*-------------------------------------------------------------------------------*
    ''''   @constant msOBJECTNAME - internal constant for this classes name.
    ''*-------------------------------------------------------------------------------*
    Private Const msOBJECTNAME As String = "RealProperty"
    '*------------------------------private variables-------------------------------*
    '''*-------------------------------------------------------------------------------*
    '''*                   API generated declaration variables                         *
    '''*  You must manually maintain the private declaration variable listed here     *
    '''*  to help prevent the duplicate declaration of variables.                     *
    '''*-------------------------------------------------------------------------------*
    Private miRelatedTaxYear As Integer
    Private moRelatedProperty As Object
    Private mtaxYear As Integer
    Private mipersistMethod As Integer
    Private mmyImageIndex As Microsoft.VisualBasic.Collection

    '''*-------------------------------------------------------------------------------*
    ''' @var miChangeFromTransfer -  Transfer Flag indicator.
    '''*-------------------------------------------------------------------------------*
    Public Property ChangeFromTransfer() As Integer
        Get
            ChangeFromTransfer = miChangeFromTransfer
        End Get
        Set(ByVal Value As Integer)
            miChangeFromTransfer = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mmyConcurrent - definition to store Concurrent object.
    '''*-------------------------------------------------------------------------------*
    Private miChangeFromTransfer As Integer
    ''' <summary>
    ''' This is the lock object used by lockMe, persistNormal and cancelLock. clone copies it.
    ''' </summary>
    Private mmyConcurrent As Norrenia.MVPTax.MD.CS.Concurrent


    Public Property myConcurrent() As Norrenia.MVPTax.MD.CS.Concurrent
        Get
            myConcurrent = mmyConcurrent
        End Get
        Set(ByVal Value As Norrenia.MVPTax.MD.CS.Concurrent)
            mmyConcurrent = Value
        End Set
    End Property

    '''*-------------------------------------------------------------------------------*
    ''' @var mcolProperty - collection to store partyproperty object.
    '''*-------------------------------------------------------------------------------*
    Private mcolProperty As Microsoft.VisualBasic.Collection

    Public ReadOnly Property colProperty() As Microsoft.VisualBasic.Collection
        Get
            colProperty = mcolProperty
        End Get
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolValue - definition to store Value object.
    '''*-------------------------------------------------------------------------------*
    Private mcolValue As Microsoft.VisualBasic.Collection

    Public Property colValue() As Microsoft.VisualBasic.Collection
        Get
            colValue = mcolValue
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolValue = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolTaxDetail - definition to store colTaxDetail object.
    '''*-------------------------------------------------------------------------------*
    Private mcolTaxDetail As Microsoft.VisualBasic.Collection

    Public Property colTaxDetail() As Microsoft.VisualBasic.Collection
        Get
            colTaxDetail = mcolTaxDetail
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolTaxDetail = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mpoliticalTownship - integer type variable to store current PoliticalTownship.
    '''*-------------------------------------------------------------------------------*
    Private mpoliticalTownship As Integer
    Public Property politicalTownship() As Integer
        Get
            politicalTownship = mpoliticalTownship
        End Get
        Set(ByVal Value As Integer)
            If Value <> mpoliticalTownship Then
                hasChanged = True
                mpoliticalTownship = Value
            End If
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mmyPayments - definition to store Payment object.
    '''*-------------------------------------------------------------------------------*
    Private mmyPayments As Microsoft.VisualBasic.Collection
    Public Property myPayments() As Microsoft.VisualBasic.Collection
        Get
            myPayments = mmyPayments
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyPayments = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mmyJudgments - definition to store Judgment object.
    '''*-------------------------------------------------------------------------------*
    Private mmyJudgments As Microsoft.VisualBasic.Collection
    Public Property myJudgments() As Microsoft.VisualBasic.Collection
        Get
            myJudgments = mmyJudgments
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyJudgments = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolPartyProperty - definition to store PartyProperty object.
    '''*-------------------------------------------------------------------------------*
    Private mcolPartyProperty As Microsoft.VisualBasic.Collection
    Public Property colPartyProperty() As Microsoft.VisualBasic.Collection
        Get
            colPartyProperty = mcolPartyProperty
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolPartyProperty = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolNote - definition to store Note object.
    '''*-------------------------------------------------------------------------------*
    Private mcolNote As Microsoft.VisualBasic.Collection

    Public Property colNote() As Microsoft.VisualBasic.Collection
        Get
            colNote = mcolNote
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolNote = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolLegalAction - definition to store colLegalAction object.
    '''*-------------------------------------------------------------------------------*
    Private mcolLegalAction As Microsoft.VisualBasic.Collection

    Public Property colLegalAction() As Microsoft.VisualBasic.Collection
        Get
            colLegalAction = mcolLegalAction
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolLegalAction = Value
        End Set
    End Property


    '''*-------------------------------------------------------------------------------*
    ''' @var mcolFlag - definition to store Flag object.
    '''*-------------------------------------------------------------------------------*
    Private mcolFlag As Microsoft.VisualBasic.Collection

    Public Property colFlag() As Microsoft.VisualBasic.Collection
        Get
            colFlag = mcolFlag
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolFlag = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolSiteAddress - definition to store SiteAddress object.
    '''*-------------------------------------------------------------------------------*
    Private mcolSiteAddress As Microsoft.VisualBasic.Collection
    Public Property colSiteAddress() As Microsoft.VisualBasic.Collection
        Get
            colSiteAddress = mcolSiteAddress
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolSiteAddress = Value
        End Set
    End Property
    Private mcolCityOwned As Microsoft.VisualBasic.Collection
    Public Property colCityOwned() As Microsoft.VisualBasic.Collection
        Get
            colCityOwned = mcolCityOwned
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolCityOwned = Value
        End Set
    End Property
    Private mcolHCDZoning As Microsoft.VisualBasic.Collection
    Public Property colHCDZoning() As Microsoft.VisualBasic.Collection
        Get
            colHCDZoning = mcolHCDZoning
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolHCDZoning = Value
        End Set
    End Property
    Private mcolUDFProperty As Microsoft.VisualBasic.Collection
    Public Property colUDFProperty() As Microsoft.VisualBasic.Collection
        Get
            colUDFProperty = mcolUDFProperty
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolUDFProperty = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolRecordingInfo - definition to store RecordingInfo object.
    '''*-------------------------------------------------------------------------------*
    Private mcolRecordingInfo As Microsoft.VisualBasic.Collection

    Public Property colRecordingInfo() As Microsoft.VisualBasic.Collection
        Get
            colRecordingInfo = mcolRecordingInfo
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mcolRecordingInfo = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mmyContracts - definition to store Contract object.
    '''*-------------------------------------------------------------------------------*
    Private mmyContracts As Microsoft.VisualBasic.Collection

    Public Property myContracts() As Microsoft.VisualBasic.Collection
        Get
            myContracts = mmyContracts
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyContracts = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mmyReductions - definition to store Reduction object.
    '''*-------------------------------------------------------------------------------*
    Private mmyReductions As Microsoft.VisualBasic.Collection

    Public Property myReductions() As Microsoft.VisualBasic.Collection
        Get
            myReductions = mmyReductions
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyReductions = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mmyDescription - definition to store Description object.
    '''*-------------------------------------------------------------------------------*
    Private mmyDescription As Description

    Public Property myDescription() As Description
        Get
            myDescription = mmyDescription
        End Get
        Set(ByVal Value As Description)
            mmyDescription = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mtheDeededOwner - definition to store DeededOwner object.
    '''*-------------------------------------------------------------------------------*
    Private mtheDeededOwner As DeededOwner

    Public Property theDeededOwner() As DeededOwner
        Get
            theDeededOwner = mtheDeededOwner
        End Get
        Set(ByVal Value As DeededOwner)
            If Not Value Is Nothing Then
                ' Only a change of deededOwnerId raises hasChanged. Nothing is stored without
                ' raising it. The comparison reads the current owner, which the constructor always
                ' creates.
                If Not mtheDeededOwner.deededOwnerId = Value.deededOwnerId Then
                    hasChanged = True
                End If
            End If
            mtheDeededOwner = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mmyDelinquentDetails - definition to store DelinquentDetail object.
    '''*-------------------------------------------------------------------------------*
    Private mmyDelinquentDetails As Microsoft.VisualBasic.Collection

    Public Property myDelinquentDetails() As Microsoft.VisualBasic.Collection
        Get
            myDelinquentDetails = mmyDelinquentDetails
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyDelinquentDetails = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mmapNumber - string type variable to store current MapNumber.
    '''*-------------------------------------------------------------------------------*
    Private mmapNumber As String = " "
    Public Property mapNumber() As String
        Get
            mapNumber = mmapNumber
        End Get
        Set(ByVal mapNumber_Renamed As String)

            ' Values over 30 characters are cut to their first 30 before the change check. A
            ' 32-character value whose first 30 match the stored one raises no change.
            If Len(mapNumber_Renamed) > 30 Then
                mapNumber_Renamed = Mid(mapNumber_Renamed, 1, 30)
            End If
            If mmapNumber <> mapNumber_Renamed Then
                hasChanged = True
                mmapNumber = mapNumber_Renamed
            End If
        End Set
    End Property

    Private mLotSize As String
    Public Property lotSize() As String
        Get
            lotSize = mLotSize
        End Get
        Set(ByVal Value As String)

            ' lotSize keeps at most 20 characters, cut before the change check.
            If Len(Value) > 20 Then
                Value = Mid(Value, 1, 20)
            End If
            If mLotSize <> Value Then
                hasChanged = True
                mLotSize = Value
            End If
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var colDescrLot - definition to store Description/Lot collection.
    '''*-------------------------------------------------------------------------------*
    Public Property theDescrLot() As Microsoft.VisualBasic.Collection
        Get


        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            'not implemented 
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mpropertyNumber - string type variable to store current PropertyNumber.
    '''*-------------------------------------------------------------------------------*
    Private mpropertyNumber As String
    Public Property propertyNumber() As String
        Get
            propertyNumber = mpropertyNumber
        End Get
        Set(ByVal propertyNumber_Renamed As String)
            ' Cut to 25 characters before the change check. The same 25-character cut applies to
            ' propertyNum1, propertyNum2, routingNumber, camaId and manufId.
            If Len(propertyNumber_Renamed) > 25 Then
                propertyNumber_Renamed = Mid(propertyNumber_Renamed, 1, 25)
            End If
            If mpropertyNumber <> propertyNumber_Renamed Then
                hasChanged = True
            End If
            mpropertyNumber = propertyNumber_Renamed
        End Set
    End Property
    Private mpropertyNum1 As String
    Public Property propertyNum1() As String
        Get
            propertyNum1 = mpropertyNum1
        End Get
        Set(ByVal propNumber1 As String)
            If Len(propNumber1) > 25 Then
                propNumber1 = Mid(propNumber1, 1, 25)
            End If
            If mpropertyNum1 <> propNumber1 Then
                hasChanged = True
            End If
            mpropertyNum1 = propNumber1
        End Set
    End Property

    Private mpropertyNum2 As String
    Public Property propertyNum2() As String
        Get
            propertyNum2 = mpropertyNum2
        End Get
        Set(ByVal propNumber2 As String)
            If Len(propNumber2) > 25 Then
                propNumber2 = Mid(propNumber2, 1, 25)
            End If
            If mpropertyNum2 <> propNumber2 Then
                hasChanged = True
            End If
            mpropertyNum2 = propNumber2
        End Set
    End Property

    Private mroutingNumber As String
    Public Property routingNumber() As String
        Get
            routingNumber = mroutingNumber
        End Get
        Set(ByVal routNumber As String)
            If Len(routNumber) > 25 Then
                routNumber = Mid(routNumber, 1, 25)
            End If
            If mroutingNumber <> routNumber Then
                hasChanged = True
            End If
            mroutingNumber = routNumber
        End Set
    End Property

    '''*-------------------------------------------------------------------------------*
    ''' @var mpropertyType - integer type variable to store current PropertyType.
    '''*-------------------------------------------------------------------------------*
    Private mpropertyType As Integer
    Public Property propertyType() As Integer
        Get
            propertyType = mpropertyType
        End Get
        Set(ByVal propertyType_Renamed As Integer)
            If propertyType_Renamed <> mpropertyType Then
                hasChanged = True
                mpropertyType = propertyType_Renamed
            End If
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mpropertyId - integer type variable to store current PropertyId.
    '''*-------------------------------------------------------------------------------*
    Private mpropertyId As Integer
    Public Property propertyId() As Integer
        Get
            propertyId = mpropertyId
        End Get
        Set(ByVal propertyId_Renamed As Integer)
            mpropertyId = propertyId_Renamed
        End Set
    End Property
    Private mCAMAID As String

    Public Property camaId() As String
        Get
            camaId = mCAMAID
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 25 Then
                Value = Mid(Value, 1, 25)
            End If
            If mCAMAID <> Value Then
                hasChanged = True
            End If
            mCAMAID = Value
        End Set
    End Property

    Private mMANUFID As String
    Public Property manufId() As String
        Get
            manufId = mMANUFID
        End Get
        Set(ByVal Value As String)
            If Len(Value) > 25 Then
                Value = Mid(Value, 1, 25)
            End If
            If mMANUFID <> Value Then
                hasChanged = True
            End If
            mMANUFID = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMyAppeal - definition to store Appeal object.
    '''*-------------------------------------------------------------------------------*
    Private mmyAppeal As Microsoft.VisualBasic.Collection

    Public Property colMyAppeal() As Microsoft.VisualBasic.Collection
        Get
            colMyAppeal = mmyAppeal
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyAppeal = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMyCard - definition to store Card object.
    '''*-------------------------------------------------------------------------------*
    Private mmyCard As Microsoft.VisualBasic.Collection

    Public Property colMyCard() As Microsoft.VisualBasic.Collection
        Get
            colMyCard = mmyCard
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyCard = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMyComparableSales - definition to store ComparableSale object.
    '''*-------------------------------------------------------------------------------*
    Private mmyComparableSales As Microsoft.VisualBasic.Collection

    Public Property colMyComparableSales() As Microsoft.VisualBasic.Collection
        Get
            colMyComparableSales = mmyComparableSales
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyComparableSales = Value
        End Set
    End Property

    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMyIncome - definition to store Income object.
    '''*-------------------------------------------------------------------------------*
    Private mmyIncome As Microsoft.VisualBasic.Collection

    Public Property colMyIncome() As Microsoft.VisualBasic.Collection
        Get
            colMyIncome = mmyIncome
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyIncome = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMyLand - definition to store Land object.
    '''*-------------------------------------------------------------------------------*
    Private mmyland As Microsoft.VisualBasic.Collection

    Public Property colMyLand() As Microsoft.VisualBasic.Collection
        Get
            colMyLand = mmyland
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyland = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMyNote - definition to store Note object.
    '''*-------------------------------------------------------------------------------*
    Private mmyNote As Microsoft.VisualBasic.Collection

    Public Property colMyNote() As Microsoft.VisualBasic.Collection
        Get
            colMyNote = mmyNote
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyNote = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMyPermit - definition to store Permit object.
    '''*-------------------------------------------------------------------------------*
    Private mmyPermit As Microsoft.VisualBasic.Collection

    Public Property colMyPermit() As Microsoft.VisualBasic.Collection
        Get
            colMyPermit = mmyPermit
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyPermit = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMySiteInspection - definition to store SiteInspection object.
    '''*-------------------------------------------------------------------------------*
    Private mmySiteInspection As Microsoft.VisualBasic.Collection

    Public Property colMySiteInspection() As Microsoft.VisualBasic.Collection
        Get
            colMySiteInspection = mmySiteInspection
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmySiteInspection = Value
        End Set
    End Property

    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMyValue - definition to store Value object.
    '''*-------------------------------------------------------------------------------*
    Private mmyValue As Microsoft.VisualBasic.Collection
    Private mcolCamaCollections As Microsoft.VisualBasic.Collection

    Public ReadOnly Property colCamaCollections() As Microsoft.VisualBasic.Collection
        Get
            colCamaCollections = mcolCamaCollections
        End Get
    End Property
    Public Property colMyValue() As Microsoft.VisualBasic.Collection
        Get
            colMyValue = mmyValue
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmyValue = Value
        End Set
    End Property
    Private mmycolCharacteristic As Microsoft.VisualBasic.Collection

    Public Property mycolCharacteristic() As Microsoft.VisualBasic.Collection
        Get
            mycolCharacteristic = mmycolCharacteristic
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            mmycolCharacteristic = Value
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mcontainerId - Long type variable to store current ContainerId.
    '''*-------------------------------------------------------------------------------*
    Private mcontainerId As Integer

    Public Property containerId() As Integer
        Get
            containerId = MyBase.Id
        End Get
        Set(ByVal lContainerId As Integer)
            If lContainerId <> mcontainerId Then
                hasChanged = True
                mcontainerId = lContainerId
            End If

        End Set
    End Property
    Private mParcelType As String
    Public Property parcelType() As String
        Get
            parcelType = mParcelType
        End Get
        Set(ByVal Value As String)
            If Value <> mParcelType Then
                hasChanged = True
                mParcelType = Value
            End If
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mstateCharterNumber - string type variable to store current StateCharterNumber.
    '''*-------------------------------------------------------------------------------*
    Private mstateCharterNumber As String
    Public Property stateCharterNumber() As String
        Get
            stateCharterNumber = mstateCharterNumber
        End Get
        Set(ByVal stateCharterNumber_Renamed As String)
            mstateCharterNumber = stateCharterNumber_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mstateEmployerId - string type variable to store current StateEmployerId.
    '''*-------------------------------------------------------------------------------*
    Private mstateEmployerId As String
    Public Property stateEmployerId() As String
        Get
            stateEmployerId = mstateEmployerId
        End Get
        Set(ByVal stateEmployerId_Renamed As String)
            mstateEmployerId = stateEmployerId_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mfederalEmployerId - string type variable to store current FederalEmployerId.
    '''*-------------------------------------------------------------------------------*
    Private mfederalEmployerId As String
    Public Property federalEmployerId() As String
        Get
            federalEmployerId = mfederalEmployerId
        End Get
        Set(ByVal federalEmployerId_Renamed As String)
            mfederalEmployerId = federalEmployerId_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mfederalIndustryCode - integer type variable to store current FederalIndustryCode.
    '''*-------------------------------------------------------------------------------*
    Private mfederalIndustryCode As Integer
    Public Property federalIndustryCode() As Integer
        Get
            federalIndustryCode = mfederalIndustryCode
        End Get
        Set(ByVal federalIndustryCode_Renamed As Integer)
            mfederalIndustryCode = federalIndustryCode_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var msocialSecurityNumber - string type variable to store current SocialSecurityNumber.
    '''*-------------------------------------------------------------------------------*
    Private msocialSecurityNumber As String
    Public Property socialSecurityNumber() As String
        Get
            socialSecurityNumber = msocialSecurityNumber
        End Get
        Set(ByVal socialSecurityNumber_Renamed As String)
            msocialSecurityNumber = socialSecurityNumber_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mvendorLicenseNumber - string type variable to store current VendorLicenseNumber.
    '''*-------------------------------------------------------------------------------*
    Private mvendorLicenseNumber As String
    Public Property vendorLicenseNumber() As String
        Get
            vendorLicenseNumber = mvendorLicenseNumber
        End Get
        Set(ByVal vendorLicenseNumber_Renamed As String)
            mvendorLicenseNumber = vendorLicenseNumber_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mincorporationDate - date type variable to store current IncorporationDate.
    '''*-------------------------------------------------------------------------------*
    Private mincorporationDate As Date
    Public Property incorporationDate() As Date
        Get
            incorporationDate = mincorporationDate
        End Get
        Set(ByVal incorporationDate_Renamed As Date)
            mincorporationDate = incorporationDate_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mstartDateOfBusiness - date type variable to store current StartDateOfBusiness.
    '''*-------------------------------------------------------------------------------*
    Private mstartDateOfBusiness As Date
    Public Property startDateOfBusiness() As Date
        Get
            startDateOfBusiness = mstartDateOfBusiness
        End Get
        Set(ByVal startDateOfBusiness_Renamed As Date)
            mstartDateOfBusiness = startDateOfBusiness_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mtypeOfFiler - string type variable to store current TypeOfFiler.
    '''*-------------------------------------------------------------------------------*
    Private mtypeOfFiler As Integer
    Public Property typeOfFiler() As String
        Get
            ' The value is stored as an integer but exposed as a string. The setter converts with
            ' CShort, so the value must be numeric and within Short range.
            typeOfFiler = mtypeOfFiler
        End Get
        Set(ByVal typeOfFiler_Renamed As String)
            mtypeOfFiler = CShort(typeOfFiler_Renamed)
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mformFiled - string type variable to store current FormFiled.
    '''*-------------------------------------------------------------------------------*
    Private mformFiled As Integer
    Public Property formFiled() As String
        Get
            ' This follows the same rule as typeOfFiler: numeric text within Short range.
            formFiled = mformFiled
        End Get
        Set(ByVal formFiled_Renamed As String)
            mformFiled = CShort(formFiled_Renamed)
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var msupplementalFormsFiled - string type variable to store current SupplementalFormsFiled.
    '''*-------------------------------------------------------------------------------*
    Private msupplementalFormsFiled As String
    Public Property supplementalFormsFiled() As String
        Get
            supplementalFormsFiled = msupplementalFormsFiled
        End Get
        Set(ByVal supplementalFormsFiled_Renamed As String)
            msupplementalFormsFiled = supplementalFormsFiled_Renamed
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mbusinessTypeCode - integer type variable to store current BusinessTypeCode.
    '''*-------------------------------------------------------------------------------*
    Private mbusinessTypeCode As Integer
    Public Property businessTypeCode() As String
        Get
            businessTypeCode = mbusinessTypeCode
        End Get
        Set(ByVal businessTypeCode_Renamed As String)
            ' CInt must succeed on the incoming string; an empty or non-numeric value raises an
            ' error.
            If mbusinessTypeCode <> CInt(businessTypeCode_Renamed) Then
                hasChanged = True
                mbusinessTypeCode = CInt(businessTypeCode_Renamed)
            End If
        End Set
    End Property
    '''*-------------------------------------------------------------------------------*
    ''' @var mterminationReason - integer type variable to store current TerminationReason.
    '''*-------------------------------------------------------------------------------*
    Private mterminationReason As Integer
    Public Property terminationReason() As Integer
        Get
            terminationReason = mterminationReason
        End Get
        Set(ByVal terminationReason_Renamed As Integer)
            mterminationReason = terminationReason_Renamed
        End Set
    End Property
    Private misubType As Integer
    ''' <summary>
    ''' personalType and the private subType read and write the same field, misubType.
    ''' </summary>
    Public Property personalType() As Integer
        Get
            personalType = misubType
        End Get
        Set(ByVal Value As Integer)
            misubType = Value
        End Set
    End Property
    '''   @property subType
    '''   @brief Sets or gets the isubType for the Property object.
    ''********************************************************************************************
    Private Property subType() As Integer
        Get
            subType = misubType
        End Get
        Set(ByVal Value As Integer)
            misubType = Value
        End Set
    End Property

    Private miRealType As Integer
    Public Property realType() As Integer
        Get
            realType = miRealType
        End Get
        Set(ByVal Value As Integer)
            If miRealType <> Value Then
                hasChanged = True
                miRealType = Value
            End If
        End Set
    End Property

    '''*-------------------------------------------------------------------------------*
    ''' @var mlSaveBegTaxYear - integer type variable to store current lBegTaxYear.
    '''*-------------------------------------------------------------------------------*
    Private mlSaveBegTaxYear As Integer
    Private macres As Double
    Private mqtrQtrSec As String
    Private mqtrSec As String
    Private msec As String
    Private mtownship As String
    Private mrange As String
    Private msubdivision As Integer
    Private msubSection As String
    Private mblock As String
    Private mplat As String
    Private mpropertyClass As Integer
    Private mzoningCode As Integer
    Private museCode As Integer
    Private mnumberHouseholds As Integer
    Private mneighborhood As String
    Private mCensusTract As String

    '''*-------------------------------------------------------------------------------*
    ''' @var mfrontFootage -  double type variable declaration.
    '''*-------------------------------------------------------------------------------*
    Private mfrontFootage As Double
    '''*-------------------------------------------------------------------------------*
    ''' @var mnewConstruction -  integer type variable declaration.
    '''*-------------------------------------------------------------------------------*
    Private mnewConstruction As Integer
    '''*-------------------------------------------------------------------------------*
    ''' @var mwatershed -  integer type variable declaration.
    '''*-------------------------------------------------------------------------------*
    Private mwatershed As Integer
    Private mdeedVolume As String
    Private mdeedPage As String
    Private mplatBook As String
    Private mplatPage As String
    Private mmapBook As String
    Private mmapPage As String
    Private mpenRemitApplNumber As String
    Private mexemptApplNumber As String
    Private mauditorCode As String
    Private mtreasurerCode As String
    Private mclassExtension As Integer
    Private msuspend As Integer

    Public Property acres() As Double
        Get
            acres = macres
        End Get
        Set(ByVal Value As Double)
            If macres <> Value Then
                hasChanged = True
                macres = Value
            End If
        End Set
    End Property
    Public Property qtrQtrSec() As String
        Get
            qtrQtrSec = mqtrQtrSec
        End Get
        Set(ByVal Value As String)
            If mqtrQtrSec <> Value Then
                hasChanged = True
                mqtrQtrSec = Value
            End If
        End Set
    End Property
    Public Property qtrSec() As String
        Get
            qtrSec = mqtrSec
        End Get
        Set(ByVal Value As String)
            If mqtrSec <> Value Then
                hasChanged = True
                mqtrSec = Value
            End If
        End Set
    End Property
    Public Property sec() As String
        Get
            sec = msec
        End Get
        Set(ByVal Value As String)
            If msec <> Value Then
                hasChanged = True
                msec = Value
            End If
        End Set
    End Property
    Public Property township() As String
        Get
            township = mtownship
        End Get
        Set(ByVal Value As String)
            If mtownship <> Value Then
                hasChanged = True
                mtownship = Value
            End If
        End Set
    End Property
    Public Property range() As String
        Get
            range = mrange
        End Get
        Set(ByVal Value As String)
            If mrange <> Value Then
                hasChanged = True
                mrange = Value
            End If
        End Set
    End Property
    Public Property subdivision() As Integer
        Get
            subdivision = msubdivision
        End Get
        Set(ByVal Value As Integer)
            If msubdivision <> Value Then
                hasChanged = True
                msubdivision = Value
            End If
        End Set
    End Property
    Public Property subSection() As String
        Get
            subSection = msubSection
        End Get
        Set(ByVal Value As String)
            If msubSection <> Value Then
                hasChanged = True
                msubSection = Value
            End If
        End Set
    End Property
    Public Property block() As String
        Get
            block = mblock
        End Get
        Set(ByVal Value As String)
            If mblock <> Value Then
                hasChanged = True
                mblock = Value
            End If
        End Set
    End Property
    Public Property plat() As String
        Get
            plat = mplat
        End Get
        Set(ByVal Value As String)
            If mplat <> Value Then
                hasChanged = True
                mplat = Value
            End If
        End Set
    End Property
    Public Property propertyClass() As Integer
        Get
            propertyClass = mpropertyClass
        End Get
        Set(ByVal Value As Integer)
            If mpropertyClass <> Value Then
                hasChanged = True
                mpropertyClass = Value
            End If
        End Set
    End Property
    Public Property zoningCode() As Integer
        Get
            zoningCode = mzoningCode
        End Get
        Set(ByVal Value As Integer)
            If mzoningCode <> Value Then
                hasChanged = True
                mzoningCode = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' useCode, numberHouseholds, neighborhood and censusTract do not raise hasChanged. Changing
    ''' only one of them does not make persistNormal write a new version.
    ''' </summary>
    Public Property useCode() As Integer
        Get
            useCode = museCode
        End Get
        Set(ByVal Value As Integer)
            museCode = Value
        End Set
    End Property
    Public Property numberHouseholds() As Integer
        Get
            numberHouseholds = mnumberHouseholds
        End Get
        Set(ByVal Value As Integer)
            mnumberHouseholds = Value
        End Set
    End Property
    Public Property neighborhood() As String
        Get
            neighborhood = mneighborhood
        End Get
        Set(ByVal Value As String)
            mneighborhood = Value
        End Set
    End Property
    Public Property censusTract() As String
        Get
            censusTract = mCensusTract
        End Get
        Set(ByVal Value As String)
            mCensusTract = Value
        End Set
    End Property
    Public Property frontFootage() As Double
        Get
            frontFootage = mfrontFootage
        End Get
        Set(ByVal Value As Double)
            If mfrontFootage <> Value Then
                hasChanged = True
                mfrontFootage = Value
            End If
        End Set
    End Property
    Public Property newConstruction() As Integer
        Get
            newConstruction = mnewConstruction
        End Get
        Set(ByVal Value As Integer)
            If mnewConstruction <> Value Then
                hasChanged = True
                mnewConstruction = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' watershed does not raise hasChanged either.
    ''' </summary>
    Public Property watershed() As Integer
        Get
            watershed = mwatershed
        End Get
        Set(ByVal Value As Integer)
            mwatershed = Value
        End Set
    End Property
    Public Property deedVolume() As String
        Get
            deedVolume = mdeedVolume
        End Get
        Set(ByVal Value As String)
            If mdeedVolume <> Value Then
                hasChanged = True
                mdeedVolume = Value
            End If
        End Set
    End Property
    Public Property deedPage() As String
        Get
            deedPage = mdeedPage
        End Get
        Set(ByVal Value As String)
            If mdeedPage <> Value Then
                hasChanged = True
                mdeedPage = Value
            End If
        End Set
    End Property
    Public Property platBook() As String
        Get
            platBook = mplatBook
        End Get
        Set(ByVal Value As String)
            If mplatBook <> Value Then
                hasChanged = True
                mplatBook = Value
            End If
        End Set
    End Property
    Public Property platPage() As String
        Get
            platPage = mplatPage
        End Get
        Set(ByVal Value As String)
            If mplatPage <> Value Then
                hasChanged = True
                mplatPage = Value
            End If
        End Set
    End Property
    Public Property mapPage() As String
        Get
            mapPage = mmapPage
        End Get
        Set(ByVal Value As String)
            If mmapPage <> Value Then
                hasChanged = True
                mmapPage = Value
            End If
        End Set
    End Property
    Public Property mapBook() As String
        Get
            mapBook = mmapBook
        End Get
        Set(ByVal Value As String)
            If mmapBook <> Value Then
                hasChanged = True
                mmapBook = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' From here through suspend, the setters do not raise hasChanged.
    ''' </summary>
    Public Property penRemitApplNumber() As String
        Get
            penRemitApplNumber = mpenRemitApplNumber
        End Get
        Set(ByVal Value As String)
            mpenRemitApplNumber = Value
        End Set
    End Property
    Public Property exemptApplNumber() As String
        Get
            exemptApplNumber = mexemptApplNumber
        End Get
        Set(ByVal Value As String)
            mexemptApplNumber = Value
        End Set
    End Property
    Public Property auditorCode() As String
        Get
            auditorCode = mauditorCode
        End Get
        Set(ByVal Value As String)
            mauditorCode = Value
        End Set
    End Property
    Public Property treasurerCode() As String
        Get
            treasurerCode = mtreasurerCode
        End Get
        Set(ByVal Value As String)
            mtreasurerCode = Value
        End Set
    End Property
    Public Property classExtension() As Integer
        Get
            classExtension = mclassExtension
        End Get
        Set(ByVal Value As Integer)
            mclassExtension = Value
        End Set
    End Property
    Public Property suspend() As Integer
        Get
            suspend = msuspend
        End Get
        Set(ByVal Value As Integer)
            msuspend = Value
        End Set
    End Property


    Private mGroundRentFlag As Char
    Public Property GroundRentFlag() As Char
        Get
            GroundRentFlag = mGroundRentFlag
        End Get

        Set(ByVal Value As Char)
            If mGroundRentFlag <> Value Then
                hasChanged = True
                mGroundRentFlag = Value
            End If
        End Set
    End Property

    Private mGroundRentAmount As Decimal
    Public Property GroundRentAmount() As Decimal
        Get
            GroundRentAmount = mGroundRentAmount
        End Get

        Set(ByVal Value As Decimal)
            If mGroundRentAmount <> Value Then
                hasChanged = True
                mGroundRentAmount = Value
            End If
        End Set
    End Property

    Private mDelFlag As Char
    Public Property DelFlag() As Char
        Get
            DelFlag = mDelFlag
        End Get

        Set(ByVal Value As Char)
            If mDelFlag <> Value Then
                hasChanged = True
                mDelFlag = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read-only. Entries are added and flagged through action, and flagged owners stay here until
    ''' the next save.
    ''' </summary>
    Public ReadOnly Property colMultipleOwner() As Microsoft.VisualBasic.Collection
        Get
            colMultipleOwner = mcolMultipleOwner
        End Get
    End Property


    Private mpropertyObject As RealProperty
    Public Property propertyObject() As RealProperty
        Get
            propertyObject = mpropertyObject

        End Get
        Set(ByVal Value As RealProperty)
            mpropertyObject = Value
        End Set
    End Property

    '''*-------------------------------------------------------------------------------*
    '''*                   API generated declaration variables                         *
    '''*-------------------------------------------------------------------------------*
    Private mCritical_Audit As Boolean 'local copy
    '''*-------------------------------------------------------------------------------*
    ''' @var mcolMultipleOwner - definition to store MultipleOwner object.
    '''*-------------------------------------------------------------------------------*
    Private mcolMultipleOwner As Microsoft.VisualBasic.Collection

    Public Property Critical_Audit() As Boolean
        Get
            Critical_Audit = mCritical_Audit
        End Get
        Set(ByVal Value As Boolean)
            mCritical_Audit = Value
        End Set
    End Property

    '''*-------------------------------------------------------------------------------*
    ''' @param iTaxyear  - integer type variable for passing year value.
    ''' @param lErrNo   - integer type variable for passing Error Number.
    ''' @param sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Gets record from database based on PrimaryKeys values,
    '''*-------------------------------------------------------------------------------*
    Public Function getInfo(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal sReactivate As String = "", Optional ByVal iPropType As Integer = 0) As Boolean
        On Error GoTo getInfoErr
        Dim dtCurrentDateTime As Date
        Dim lEffTaxYear As Integer
        Dim sData(,) As String
        getInfo = False
        'The effective tax year is looked up from the passed tax year.
        If Not goCalendar.effTaxYearByTaxYear(iTaxyear, lEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        dtCurrentDateTime = goOSInfo.getCurrentTimeStamp
        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        'sReactivate is passed as empty string if the function is called from Maintenance Screens.
        'A deleted property can be reactivated only on the real property update screen.
        If goTranConnect.tran.getRealProperty(propertyNumber, lEffTaxYear, dtCurrentDateTime, sData, lErrNo, sErrDescr, sReactivate, iPropType) Then
            ' The row lookup uses the effective tax year, but unPack loads the children for
            ' iTaxyear exactly as passed.
            If unPack(iTaxyear, sData, lErrNo, sErrDescr) Then
                getInfo = True
            End If
        Else
            ' A False result with no error number and no message means no row matched. Only that
            ' case gets the not-found text, and the function still returns False.
            If Not (lErrNo = 0 And sErrDescr = "") Then
                Exit Function
            Else
                sErrDescr = "Property " & propertyNumber & " not found..."
            End If
        End If
        Exit Function

getInfoErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param iTaxyear  - integer type variable for passing year value.
    ''' @param lErrNo   - integer type variable for passing Error Number.
    ''' @param sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Assign items in the returned string array to the related property
    '''   values for the current instance of the class.
    ''********************************************************************************************
    Private Function unPack(ByVal iTaxyear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        unPack = False

        Try
            If unPackMe(sData, lErrNo, sErrDescr) Then
                ' subType shares misubType with personalType. It is set from realType only here,
                ' after unPackMe has read column 49.
                subType = realType
                ' These loaders all key on propertyId, so they must run after unPackMe has set it.
                ' Their results do not change the return value. A loader that fails leaves its
                ' collection as it was before the call.
                unpackForProperty(iTaxyear, sData, lErrNo, sErrDescr)
                getNotesInfo(iTaxyear, lErrNo, sErrDescr)
                getLegalActionInfo(iTaxyear, lErrNo, sErrDescr)
                getFlagsInfo(iTaxyear, lErrNo, sErrDescr)
                getRecordingInfo(iTaxyear, lErrNo, sErrDescr)
                getSiteAddressInfo(iTaxyear, lErrNo, sErrDescr)
                getCityOwnedInfo(iTaxyear, lErrNo, sErrDescr)
                getUDFProperty(iTaxyear, lErrNo, sErrDescr)
                getHCDZoningInfo(iTaxyear, lErrNo, sErrDescr)
                unPack = True
                isLoaded = True
            End If
        Catch ex As Exception
            unPack = False
            isLoaded = False
            errHandle(ex)
        End Try
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param sData  - array
    ''' @param lErrNo   - integer type variable for passing Error Number.
    ''' @param sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Unpacks data returned from the database
    ''**************************************************************************************
    Private Function unPackMe(ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal bPropertyOnly As Boolean = False) As Boolean
        Dim i As Integer

        unPackMe = False

        Try
            With Me
                ' Only one row is accepted. A second row raises "More than one property", and the
                ' Catch turns that into a False result. Columns 0 to 17 hold the general property
                ' fields and columns 49 to 85 the real property fields. Column 15 is not read
                ' here.
                For i = LBound(sData, 2) To UBound(sData, 2)
                    If i > 0 Then
                        Throw New Exception("More than one property")
                    End If
                    ' With bPropertyOnly, the real property columns are skipped entirely. Those
                    ' fields keep whatever values the object already had.
                    If Not bPropertyOnly Then
                        If Not sData(50, i) = String.Empty Then
                            .acres = sData(50, i)
                        End If
                        .qtrQtrSec = sData(51, i)
                        .qtrSec = sData(52, i)
                        .sec = sData(53, i)
                        .township = sData(54, i)
                        .range = sData(55, i)
                        If Not sData(56, i) = String.Empty Then
                            .subdivision = CShort(sData(56, i))
                        End If
                        .subSection = sData(57, i)
                        .block = sData(58, i)
                        .plat = sData(59, i)
                        .propertyClass = CShort(sData(60, i))
                        If Not sData(61, i) = String.Empty Then
                            .zoningCode = CShort(sData(61, i))
                        End If
                        If Not sData(62, i) = String.Empty Then
                            .useCode = CShort(sData(62, i))
                        End If
                        If Not sData(63, i) = String.Empty Then
                            .numberHouseholds = CShort(sData(63, i))
                        End If
                        .neighborhood = sData(64, i)
                        If Not sData(49, i) = String.Empty Then
                            .realType = CShort(sData(49, i))
                        End If
                        .censusTract = sData(65, i)
                        If Not sData(66, i) = String.Empty Then
                            ' The column is first formatted with four decimals and then converted
                            ' to the Double, so "12.5" becomes "12.5000", which is stored as 12.5.
                            .frontFootage = VB6.Format(sData(66, i), "#####.0000")
                        End If
                        If Not sData(67, i) = String.Empty Then
                            .newConstruction = CShort(sData(67, i))
                        End If
                        If Not sData(68, i) = String.Empty Then
                            .watershed = CShort(sData(68, i))
                        End If
                        .deedVolume = sData(69, i)
                        .deedPage = sData(70, i)
                        .platBook = sData(71, i)
                        .platPage = sData(72, i)
                        .mapBook = sData(73, i)
                        .mapPage = sData(74, i)
                        .penRemitApplNumber = sData(75, i)
                        .exemptApplNumber = sData(76, i)
                        .auditorCode = sData(77, i)
                        .treasurerCode = sData(78, i)
                        If Not sData(79, i) = String.Empty Then
                            .classExtension = sData(79, i)
                        End If
                        If Not sData(80, i) = String.Empty Then
                            .suspend = CShort(sData(80, i))
                        End If
                        ' businessTypeCode converts with CInt. The column must therefore hold a
                        ' number; an empty or non-numeric value raises an error here instead of
                        ' being skipped the way the columns tested for String.Empty are.
                        .businessTypeCode = sData(81, i)

                        .lotSize = sData(82, i)

                        'Ground rent flag and amount
                        .GroundRentFlag = Convert.ToChar(sData(83, i))
                        ' Decimal.Parse raises on an empty or non-numeric amount. The two
                        ' Convert.ToChar calls for the flag columns raise unless the column holds
                        ' exactly one character.
                        .GroundRentAmount = Decimal.Parse(sData(84, i))

                        'Delinquency flag
                        .DelFlag = Convert.ToChar(sData(85, i))
                    End If
                    .propertyId = sData(0, i)
                    .begTaxYear = sData(1, i)
                    .endTaxYear = sData(2, i)
                    .begEffDate = sData(3, i)
                    .endEffDate = sData(4, i)
                    .propertyType = CShort(sData(5, i))
                    .propertyNumber = sData(6, i)
                    .propertyNum1 = sData(7, i)
                    .propertyNum2 = sData(8, i)
                    .routingNumber = sData(9, i)
                    .mapNumber = sData(10, i)
                    .politicalTownship = CShort(sData(11, i))
                    .userId = sData(12, i)
                    .effStatus = sData(13, i)
                    .changeTimeStamp = sData(14, i)
                    .camaId = sData(16, i)
                    .manufId = sData(17, i)
                    ' The setters above raise hasChanged as each column is copied. These three
                    ' flags must therefore be set after all assignments, so that a freshly loaded
                    ' record counts as stored and unchanged. Moving them up would make every load
                    ' look like an edit and trigger a new version on the next save.
                    .isNew = False
                    .isDeleted = False
                    .hasChanged = False
                Next i

                unPackMe = True
            End With
        Catch ex As Exception
            errHandle(ex)
        End Try
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param iTaxyear  - integer type variable for passing year value.
    ''' @param lErrNo   - integer type variable for passing Error Number.
    ''' @param sErrDescr  - Variable type String for passing Error Discription.
    ''' @param sData  - String array.
    ''' @return True or False
    '''   @brief  Sets variables for those properties that owner in Real Property
    ''****************************************************************************************
    Public Function unpackForProperty(ByVal iTaxyear As Integer, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        unpackForProperty = False
        Try
            ' The owner is unpacked before the description, and the description is tried only when
            ' the owner succeeded. The description is then pointed back at this object.
            If mtheDeededOwner.unpackForProperty(sData, lErrNo, sErrDescr) Then
                '''*-------------------------------------------------------------------------------*
                ''' @var myDescription.unpackForProperty Unpacking - call Description's unpackForProperty method.
                '''*-------------------------------------------------------------------------------*
                If mmyDescription.unpackForProperty(sData, lErrNo, sErrDescr) Then
                    myDescription.theProperty = Me
                    unpackForProperty = True
                End If
            End If
        Catch ex As Exception
            errHandle(ex)
        End Try
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  void
    '''   @brief  Instantiate new objects
    '' ***************************************************************
    Public Sub New()

        ' Every child object and collection is created here, so the getters never return Nothing
        ' on a new instance. getInfo later replaces several of them with loaded collections.
        mmyDescription = New Description
        mtheDeededOwner = New DeededOwner
        mcolRecordingInfo = New Microsoft.VisualBasic.Collection
        mcolPartyProperty = New Microsoft.VisualBasic.Collection
        mcolNote = New Microsoft.VisualBasic.Collection
        mcolSiteAddress = New Microsoft.VisualBasic.Collection
        mcolCityOwned = New Microsoft.VisualBasic.Collection
        mcolHCDZoning = New Microsoft.VisualBasic.Collection
        mcolUDFProperty = New Microsoft.VisualBasic.Collection
        mcolLegalAction = New Microsoft.VisualBasic.Collection
        mcolTaxDetail = New Microsoft.VisualBasic.Collection
        mmyReductions = New Microsoft.VisualBasic.Collection
        mmyContracts = New Microsoft.VisualBasic.Collection
        mmyDelinquentDetails = New Microsoft.VisualBasic.Collection
        mmyPayments = New Microsoft.VisualBasic.Collection
        mmyJudgments = New Microsoft.VisualBasic.Collection
        mcolFlag = New Microsoft.VisualBasic.Collection
        mmyConcurrent = New Norrenia.MVPTax.MD.CS.Concurrent
        mcolValue = New Microsoft.VisualBasic.Collection
        mmycolCharacteristic = New Microsoft.VisualBasic.Collection
        mmyCard = New Microsoft.VisualBasic.Collection
        mmyIncome = New Microsoft.VisualBasic.Collection
        mmyPermit = New Microsoft.VisualBasic.Collection
        mmySiteInspection = New Microsoft.VisualBasic.Collection
        mmyAppeal = New Microsoft.VisualBasic.Collection
        mmyComparableSales = New Microsoft.VisualBasic.Collection
        mmyImageIndex = New Microsoft.VisualBasic.Collection
        mmyland = New Microsoft.VisualBasic.Collection
        mcolCamaCollections = New Microsoft.VisualBasic.Collection
        mcolMultipleOwner = New Microsoft.VisualBasic.Collection
        ' These go through the setters. VB compares Nothing as equal to Nothing, so no hasChanged
        ' is raised.
        propertyNum1 = Nothing
        propertyNum2 = Nothing
        routingNumber = Nothing
        mCritical_Audit = False
        ' A fresh instance stays new until unPackMe or a successful persist clears the flag.
        isNew = True

    End Sub
    '''*-------------------------------------------------------------------------------*
    ''' @param  sData  - String array.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Fills in the PartyProperty collection from the PartyProperties
    '''           returned from a server method call.
    ''******************************************************************************
    Public Function fillPartyProperty(ByRef sData() As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '''*-------------------------------------------------------------------------------*
        ''' @var i - integer type variable to help with the loops.
        ''' @var iCount - integer type variable to help with the loops.
        '''*-------------------------------------------------------------------------------*
        Dim i As Integer = 1
        Dim iCount As Integer
        With Me
            ' Builds a zero-based array of the party types not flagged deleted, growing it one
            ' element at a time. Three entries with the second deleted give two elements. With no
            ' such entry, sData is left as passed.
            For i = 1 To .colPartyProperty.Count
                If Not CType(.colPartyProperty(i), PartyProperty).IsDeleted Then
                    ReDim Preserve sData(iCount)
                    sData(iCount) = CType(.colPartyProperty(i), PartyProperty).partyType.ToString()
                    iCount = iCount + 1
                End If
            Next i

        End With
        fillPartyProperty = True
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @return True or False
    '''   @brief  Fill to see if the party exist in collection.
    '''           If exist then call the fillInfo function of Party BR and populate 
    '''           all the properties.
    '''           If not exist then create a new object and fill all the property.
    ''********************************************************************************
    Public Function fillParty(ByVal iPartyType As Integer, ByRef sName As String, ByRef sNameSuffix As String, ByRef sAttnLine As String, ByRef sStreetNumber As String, ByRef sStreetDir As String, ByRef sStreetName As String, ByRef sStreetSuffix As String, ByRef sZipCode As String, ByRef sCity As String, ByRef sState As String, ByRef sCountry As String, ByRef iGovEmployee As Integer, ByRef iBankruptcy As Integer, ByRef sSocSecNo As String, ByRef sPhoneNo As String, ByRef sOptPhoneNo As String, ByRef iOptPhoneType As Integer, ByRef sEmailAddress As String, ByRef lPartyId As Integer, ByRef sPartyFirstName As String, ByRef sPartyMiddleInit As String, ByRef sPartyLastName As String, ByRef iBusAddress As Integer, ByRef sStreetSuffixDirection As Integer, ByRef sSecondaryAddress As String, ByRef lreasonForChangeId As Integer, ByRef sReasonForChangeDescr As String, Optional ByRef bPartyChanged As Boolean = False, Optional ByRef iNSFValue As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo fillPartyErr
        Dim objParty As Party
        fillParty = False
        ' A party type with no entry returns True and sets bPartyChanged.
        If checkCollection(colPartyProperty, CStr(iPartyType)) = False Then
            fillParty = True
            bPartyChanged = True
            GoTo filpartynow
        End If

        ' An entry flagged deleted returns True but leaves bPartyChanged and every output field
        ' untouched.
        If CType(colPartyProperty.Item(CStr(iPartyType)), PartyProperty).IsDeleted Then
            fillParty = True
            GoTo filpartynow
        End If
        objParty = CType(colPartyProperty.Item(CStr(iPartyType)), PartyProperty).theParty
        ' A failed fillInfo returns False without clearing the outputs it may have written.
        If Not objParty.fillInfo(sName, sNameSuffix, sAttnLine, sStreetNumber, sStreetDir, sStreetName, sStreetSuffix, sZipCode, sCity, sState, sCountry, iGovEmployee, iBankruptcy, sSocSecNo, sPhoneNo, sOptPhoneNo, iOptPhoneType, sEmailAddress, lPartyId, sPartyFirstName, sPartyMiddleInit, sPartyLastName, iBusAddress, sStreetSuffixDirection, sSecondaryAddress, lreasonForChangeId, sReasonForChangeDescr, bPartyChanged, iNSFValue, 0, lErrNo, sErrDescr) Then
            GoTo filpartynow
        End If

        fillParty = True
        Exit Function

fillPartyErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

filpartynow:

        objParty = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  sDeededOwnerName  - string.
    ''' @param  lDeededOwnerId  - Long.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Called by the Deeded Owner screen to fill the deeded owner name
    ''***************************************************************************************
    Public Function fillDeededOwner(ByRef sDeededOwnerName As String, Optional ByRef lDeededOwnerId As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' A deeded owner flagged deleted leaves both outputs untouched, and the function returns
        ' True either way.
        If Not theDeededOwner.IsDeleted Then
            sDeededOwnerName = theDeededOwner.name
            lDeededOwnerId = theDeededOwner.deededOwnerId
        End If
        fillDeededOwner = True
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  dtEffDate  - Date Variable.
    ''' @param  iTaxYear  - integer type variable for passing Year Value.
    ''' @param  lCalendarCycle  - Long.
    ''' @param  colTemp  - collecion.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Called by the form's fillcontrol program. It takes the
    '''           information stored in the Party Properties object and populates
    '''           the party BR object.  This functioning include getting information
    '''           on each party used by this property and putting it into the
    '''           Parties collection but ONLY if there's data there.
    ''******************************************************************************
    Public Function getAllPartyProperty(ByVal dtEffDate As Date, Optional ByVal iTaxYear As Integer = 0, Optional ByVal lCalendarCycle As Integer = 0, Optional ByRef colTemp As Microsoft.VisualBasic.Collection = Nothing, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '''*-------------------------------------------------------------------------------*
        ''' @var lIndex - integer type to count record.
        ''' @var lPartyID - integer type to get Party Id.
        ''' @var oParty - object to create object for party BR class.
        ''' @var oPartyProperty - object to populate Party Properties BR.
        '''*-------------------------------------------------------------------------------*
        On Error GoTo getAllPartyPropertyErr
        Dim lIndex As Integer
        Dim lPartyId As Integer
        Dim oParty As Party
        Dim oPartyProperty As PartyProperty

        getAllPartyProperty = False
        ' A property never saved has no party rows yet, so nothing is read and the function
        ' returns True.
        If propertyId = 0 And isNew Then
            getAllPartyProperty = True
            GoTo CleanUp
        End If

        oPartyProperty = New PartyProperty
        With Me
            'fill the objPartyProperty from the db
            oPartyProperty.theProperty = Me

            ' On failure mcolPartyProperty is left as it was, and the loop below still attaches
            ' parties to whatever it holds.
            If oPartyProperty.getInfo(iTaxYear, lErrNo, sErrDescr) Then
                mcolPartyProperty = oPartyProperty.colPartyProperty
                For lIndex = 1 To .mcolPartyProperty.Count
                    CType(.mcolPartyProperty(lIndex), PartyProperty).theProperty = Me
                Next lIndex
            End If

            For lIndex = 1 To .mcolPartyProperty.Count
                lPartyId = CType(.mcolPartyProperty(lIndex), PartyProperty).theParty.partyId

                'If the party, identified by lPartyId, is not already in
                'the collection of parties, colTemp, then get the party
                'information from the database and add it to the collection.
                'Else point the local party object to the party in the
                'collection.
                If checkCollection(colTemp, CStr(lPartyId)) = False Then
                    ' colTemp is a cache passed in by the caller and keyed by partyId. A party
                    ' found there is attached as the same instance, so it is read from the
                    ' database only once.
                    oParty = New Party
                    oParty.partyId = lPartyId

                    If oParty.getInfo(dtEffDate, lCalendarCycle, lErrNo, sErrDescr) = False Then
                        If lErrNo <> 0 Then
                            GoTo CleanUp
                        End If
                        ' A party that getInfo cannot find without raising an error gets 1557 and
                        ' its resource text. It is still cached and attached, and the loop goes
                        ' on.
                        lErrNo = 1557
                        sErrDescr = getErrorTextFromResource(lErrNo)
                    End If

                    If Not colTemp Is Nothing Then
                        colTemp.Add(oParty, CStr(lPartyId))
                    End If
                Else
                    'get from collection
                    oParty = CType(colTemp(CStr(lPartyId)), Party)
                End If
                'attach the party object to the partyProperty
                CType(.mcolPartyProperty(lIndex), PartyProperty).theParty = oParty
            Next lIndex
            getAllPartyProperty = True

        End With
        GoTo CleanUp

getAllPartyPropertyErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

CleanUp:
        oPartyProperty = Nothing
        oParty = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iPartyType  - integer type variable for passing partyType.
    ''' @param  sData  - Array variable.
    ''' @param  lPartyId  - integer type variable for passing partyId.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    ''' @brief Called by the form's fillTheCaption program to get the caption
    '''        information for each party.  It finds the party object for a specific party
    '''        type and has it fill the information needed to dispay the party in the
    '''        Real Property Form caption bar
    ''*********************************************************************************
    Public Function fillPartyCaption(ByVal iPartyType As Integer, ByRef sData(,) As String, ByRef lPartyId As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal iTaxYear As Integer = 0) As Boolean
        On Error GoTo fillPartyCaptionErr
        Dim objParty As Party
        ' A missing or deleted party type is not an error here; the caption data is simply left
        ' unfilled.
        If checkCollection(colPartyProperty, CStr(iPartyType)) = False Then
            fillPartyCaption = True
            Exit Function
        End If

        If CType(colPartyProperty.Item(CStr(iPartyType)), PartyProperty).IsDeleted Then
            fillPartyCaption = True
            Exit Function
        End If

        'build a temp array for the data
        objParty = CType(colPartyProperty.Item(CStr(iPartyType)), PartyProperty).theParty
        If Not objParty.fillInfoForCaptionDisplay(sData, lPartyId, lErrNo, sErrDescr, iTaxYear) Then
            Exit Function
        End If

        fillPartyCaption = True
        Exit Function

fillPartyCaptionErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

        objParty = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Fill the Note object by the related Notes which are belong to the current instance of the class.
    ''***********************************************************************************************************
    Public Function getNotesInfo(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '''*-------------------------------------------------------------------------------*
        ''' @var oNote - object type variable for Note BR Class.
        '''*-------------------------------------------------------------------------------*
        On Error GoTo getNotesInfoErr
        getNotesInfo = False
        Dim oNote As New Note()
        oNote.objectId = Me.propertyId
        oNote.objectType = msOBJECTNAME
        ' The collection is replaced only on success. On failure, the notes already held stay.
        If oNote.getInfo(iTaxyear, lErrNo, sErrDescr) Then
            mcolNote = oNote.colNote
        Else
            Exit Function
        End If

        getNotesInfo = True
        Exit Function

getNotesInfoErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
        oNote = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Use for getting the collection of LegalAction information
    '''           which linked to this PropertyID.
    ''******************************************************************************************************************
    Public Function getLegalActionInfo(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo getLegalActionInfoErr

        getLegalActionInfo = False
        Dim oLegalAction As New LegalAction()
        oLegalAction.PropertyId = Me.propertyId
        ' This follows the same rule as notes: a failed load keeps the previous collection.
        If oLegalAction.getInfo(iTaxyear, lErrNo, sErrDescr) Then
            mcolLegalAction = oLegalAction.colLegalAction
        Else
            Exit Function
        End If

        getLegalActionInfo = True
        Exit Function

getLegalActionInfoErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
        oLegalAction = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    ''' @brief  Use for getting the collection of Flags information
    '''           which linked to this PropertyID.
    ''************************************************************************************************************
    Public Function getFlagsInfo(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getFlagsInfoErr
        getFlagsInfo = False
        Dim oFlag As New Norrenia.MVPTax.MD.CS.Flag()
        oFlag.objectId = Me.propertyId
        ' A failed load returns False and keeps the previous flags.
        If Not oFlag.getInfo(iTaxyear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        mcolFlag = oFlag.colFlag
        getFlagsInfo = True


        Exit Function

getFlagsInfoErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
        oFlag = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Get information from Site Address table.
    ''**********************************************************************************
    Public Function getSiteAddressInfo(ByVal iTaxyear As Integer, ByRef lErrNo As Integer, ByRef sErrDescr As String) As Boolean
        Try
            Dim oSiteAddress As New SiteAddress()
            oSiteAddress.PropertyId = Me.propertyId
            If oSiteAddress.getInfo(iTaxyear, lErrNo, sErrDescr) Then
                mcolSiteAddress = oSiteAddress.colSiteAddress
            Else
                Exit Function
            End If
            getSiteAddressInfo = True
        Catch ex As Exception
            validateError(moErrorHandler, lErrNo, sErrDescr, "getSiteAddressInfo", msOBJECTNAME)
            getSiteAddressInfo = False
        End Try
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Get information from City Owned Property table.
    ''*****************************************************************************
    Public Function getCityOwnedInfo(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getCityOwnedInfoErr
        getCityOwnedInfo = False
        Dim oCityOwned As New CityOwnedProperties()
        Dim oData As System.Data.DataTable
        oCityOwned.PropertyId = Me.propertyId
        If oCityOwned.getInfo(Me.propertyId, iTaxyear, oData, lErrNo, sErrDescr) Then
            mcolCityOwned = oCityOwned.colCityOwned
        Else
            Exit Function
        End If

        getCityOwnedInfo = True


        Exit Function

getCityOwnedInfoErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
        oCityOwned = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Get information from UDF Property table.
    ''*********************************************************************************
    Public Function getUDFProperty(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getUDFPropertyErr
        Dim sData As System.Data.DataTable
        Dim dtCurrentDateTime As Date = goOSInfo.getCurrentTimeStamp
        getUDFProperty = False
        Dim oUDFProperty As New UDFProperty()

        oUDFProperty.PropertyId = Me.propertyId
        ' UDF rows are read as of the current timestamp; iTaxyear is not passed to this lookup.
        If oUDFProperty.getUDFPropertyByPropId(sData, dtCurrentDateTime, lErrNo, sErrDescr) Then
            mcolUDFProperty = oUDFProperty.colUDFProperty
        Else
            Exit Function
        End If

        getUDFProperty = True
        Exit Function

getUDFPropertyErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
        oUDFProperty = Nothing
    End Function
    Public Function getHCDZoningInfo(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getHCDZoningInfoErr
        getHCDZoningInfo = False
        Dim sData As System.Data.DataTable
        Dim oHCDZoing As New HCDZoing()
        oHCDZoing.PropertyId = Me.propertyId
        If oHCDZoing.getInfo(Me.propertyId, iTaxyear, sData, lErrNo, sErrDescr) Then
            mcolHCDZoning = oHCDZoing.colHCDZoning
        Else
            Exit Function
        End If

        getHCDZoningInfo = True
        Exit Function

getHCDZoningInfoErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
        oHCDZoing = Nothing
    End Function
    Public Function checkForFutureYear() As Boolean
        ' 999999999 is the open end year that create writes. Any other end year means this version
        ' was closed and a later one exists.
        checkForFutureYear = False
        '** If no future year exists return False.
        If Me.endTaxYear = 999999999 Then
            checkForFutureYear = False
        Else
            checkForFutureYear = True
        End If
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  oTranConnect  - Variable type TranConnect for passing objects.
    '''   @param iTaxYear  - integer type variable for passing year value.
    ''' @param  dtEffDate  - Variable type date for passing the current system date of the system file.
    ''' @param  sUserId  - Variable type String for passing Userid.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  This function directs to persistNormal function which contains the code for update.
    ''******************************************************************************************
    Public Function persist(ByRef oTranConnect As TranConnect, ByVal iTaxyear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistErr
        persist = False
        ' The tax year is checked before moTranConnect is replaced or anything is written.
        If Not goCalendar.findTaxYear(iTaxyear, lErrNo, sErrDescr) Then
            Exit Function
        End If
        moTranConnect = oTranConnect
        If Not persistNormal(oTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' The state flags are cleared only after persistNormal returned True for the whole save.
        ' After a failure they stay as they were, which is what resetSavedValues expects.
        persist = True
        'all object are persistant - reset control flags

        isNew = False
        isDeleted = False
        hasChanged = False
        Exit Function

persistErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "persist", msOBJECTNAME)
        If lErrNo = 911 Then
        Else
        End If

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  oTranConnect  - Variable type TranConnect for passing objects.
    '''   @param iTaxYear  - integer type variable for passing year value.
    ''' @param  dtEffDate  - Variable type date for passing the current system date of the system file. 
    ''' @param  sUserId  - Variable type String for passing Userid.
    ''' @param lErrNo   - integer type variable for passing Error Number.
    ''' @param sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Persist determines the proper method to call based on object state
    ''********************************************************************************
    Public Function persistNormal(ByRef oTranConnect As TranConnect, ByVal iTaxyear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistNormalErr

        persistNormal = False

        'set the values of the attributes to those held by the base class
        'incase the object is restored to it's original state - in case of
        'database error
        mbSaveIsNew = isNew
        mbSaveIsDeleted = isDeleted
        mbSaveHasChanged = hasChanged
        mdtSaveChangeTimeStamp = changeTimeStamp
        mdtSaveBegEffDate = begEffDate
        mlSaveBegTaxYear = begTaxYear

        'use the taxyear to find the BegTaxYear
        If Not goCalendar.findTaxYear(iTaxyear, lErrNo, sErrDescr) Then
            Exit Function
        End If


        ' Every save stamps the record with the current time. The written row therefore carries a
        ' changeTimeStamp newer than the one captured above, and the next load has to pick that up
        ' before another save passes the dirty-read check.
        Me.changeTimeStamp = goOSInfo.getCurrentTimeStamp
        'The incoming EffDate is empty in wizards, so set EffDate to currentDate
        If Not IsDate(dtEffDate) Then
            dtEffDate = changeTimeStamp
        End If

        moTranConnect = oTranConnect

        ' At most one branch writes the property row. An existing record flagged deleted is
        ' retired. An existing changed record is closed and reinserted. A new record is created. A
        ' record that is both new and deleted was never stored, so no row is written for it. An
        ' existing unchanged record keeps its row, but its description and children are still
        ' saved below.
        If (isDeleted And Not isNew) Then
            begEffDate = dtEffDate
            userId = sUserId
            If Not retire(iTaxyear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        ElseIf (Not isNew And hasChanged) Then
            'end taxyear, begin new record
            begEffDate = dtEffDate
            userId = sUserId
            If Not update(iTaxyear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        ElseIf (isNew And Not isDeleted) Then
            begEffDate = dtEffDate
            userId = sUserId
            If Not create(iTaxyear, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If


        '** setup the property Object of the description object.
        With myDescription
            ' The description and child saves come only after the property row, because create
            ' assigns propertyId. Each child copies propertyId from this object just before its
            ' own persist. Moving these calls above the branch would save them with the old id, or
            ' with zero for a new record.
            .theProperty = Me
            .propertyId = propertyId
            If Not .Persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End With

        'Persist the objects
        If Not persistPartyProperty(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not persistNotes(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not persistLegalAction(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not persistRecordingInfo(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not persistFlag(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not persistSiteAddress(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not persistCityOwned(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not persistUDFProperty(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If Not persistHCDZoning(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If
        '''Now persist the related property

        If Not moRelatedProperty Is Nothing Then
            ' The related property is saved with its own tax year, miRelatedTaxYear, through the
            ' same TranConnect as this one. A failure there stops the save before the multiple
            ' owners are written.
            If Not CType(moRelatedProperty, RealProperty).persist(moTranConnect, miRelatedTaxYear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
                Exit Function
            End If
        End If
        Dim iCount As Integer
        ' Each multiple owner is pointed back at this object just before its save, so it reads the
        ' current propertyId, including one that create has just drawn.
        For iCount = 1 To Me.colMultipleOwner.Count
            CType(Me.colMultipleOwner(iCount), MultipleOwner).theProperty = Me
        Next iCount
        If Not persistMultipleOwner(iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' The lock is released only after every save above has returned True. Any earlier Exit
        ' Function leaves it held, and cancelLock is the way to drop it then.
        If Not mmyConcurrent.releaseLock(lErrNo, sErrDescr) Then Exit Function

        persistNormal = True

        Exit Function

persistNormalErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
        If lErrNo = 911 Then
        End If

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Persist a deleted object by retiring the object from the database
    ''***********************************************************************************
    Private Function retire(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo retireErr
        Dim iTaxYearTemp As Integer
        Dim dtCurrentDateTime As Date
        Dim sTempUserId As String
        Dim sTempEffStatus As String
        Dim dtTempChangeTimeStamp As Date
        Dim aryPersonal() As String
        Dim aryReal() As String
        retire = False

        '** obtain the previous begTaxYear value so that you will be able to end
        '** the record in the current effective tax year.
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxyear, iTaxYearTemp, lErrNo, sErrDescr) Then
            Exit Function
        End If
        '* check for a dirty read
        If Not checkForDirtyRead(iTaxyear, sTempUserId, sTempEffStatus, dtTempChangeTimeStamp, lErrNo, sErrDescr) Then
            '** end the current record one second before the new effective date.
            dtCurrentDateTime = DateAdd(DateInterval.Second, -1, Me.begEffDate)
            ' The stored row is found by the old begTaxYear, which is reassigned only after this
            ' update succeeds. The row is closed at tax year iTaxYearTemp - 1 and at one second
            ' before begEffDate, so an effective time of 10:00:00 ends the old row at 09:59:59 and
            ' the versions do not overlap. This runs only when checkForDirtyRead found no newer
            ' save.
            If moTranConnect.tran.updtPropertyEndDate(Me.mpropertyId, Me.mbegTaxYear, iTaxYearTemp - 1, Me.mbegEffDate, dtCurrentDateTime, lErrNo, sErrDescr) Then
                'update new In-memory object
                begTaxYear = iTaxYearTemp
                effStatus = "I"

                ' This call must come before insertProperty. For type 800 it also overwrites
                ' incorporationDate and startDateOfBusiness, and the insert passes those fields.
                AddParametersToAnArray(aryPersonal, aryReal)

                '** insert the new record with the retired status and the current effective tax year.
                If moTranConnect.tran.insertProperty(mpropertyId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, Me.mpropertyType, mpropertyNumber, mpropertyNum1, mpropertyNum2, mroutingNumber, mmapNumber, mpoliticalTownship, muserId, meffStatus, mchangeTimeStamp, mtheDeededOwner.deededOwnerId, mCAMAID, mMANUFID, misubType, aryPersonal, mincorporationDate, mstartDateOfBusiness, aryReal, lErrNo, sErrDescr) Then
                    retire = True
                End If
            End If
        End If
        On Error GoTo 0

        Exit Function

retireErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    ''' <summary>
    ''' Both arrays are rebuilt 1-based with index 0 unused, holding 11 personal columns and 35 real
    ''' columns. Types 801 and 802 fill the personal columns and write placeholders, a single space
    ''' or 0, to every real column. Type 800 does the reverse. Any other type leaves every element
    ''' Nothing.
    ''' </summary>
    Private Sub AddParametersToAnArray(ByRef arrayPersonal() As String, ByRef arrayReal() As String)

        'Real and personal property subtypes are stored in the same table
        'and are differentiated by the property type.
        'The columns in arrayReal which should have same values as that of arrayPersonal
        'are replaced with arrayPersonal values.
        ReDim arrayPersonal(11)
        ReDim arrayReal(35)

        With Me
            Select Case .propertyType
                Case 801, 802
                    arrayPersonal(1) = .stateCharterNumber
                    arrayPersonal(2) = .stateEmployerId
                    arrayPersonal(3) = .federalEmployerId
                    arrayPersonal(4) = .federalIndustryCode
                    arrayPersonal(5) = .socialSecurityNumber
                    arrayPersonal(6) = .vendorLicenseNumber
                    arrayPersonal(7) = .typeOfFiler
                    arrayPersonal(8) = .formFiled
                    arrayPersonal(9) = .supplementalFormsFiled
                    arrayPersonal(10) = .businessTypeCode
                    arrayPersonal(11) = .terminationReason
                    arrayReal(1) = CStr(0)   '1 acre
                    arrayReal(2) = " "   '2 qtrqtrsec
                    arrayReal(3) = " "    '3 qtrsec
                    arrayReal(4) = " "   '4 sec
                    arrayReal(5) = " "    '5 township
                    arrayReal(6) = " "  '6 range
                    arrayReal(7) = CStr(0)  '7 Subdivision
                    arrayReal(8) = " "  '8 subsection
                    arrayReal(9) = " "   '9 block
                    arrayReal(10) = " " '10 plat
                    arrayReal(11) = CStr(0)  '11 propertyClass
                    arrayReal(12) = CStr(0)   '12 zoningCode
                    arrayReal(13) = CStr(0)   '13 useCode
                    arrayReal(14) = CStr(0)   '14 numberHouseholds
                    arrayReal(15) = " "   '15 neighborhood
                    arrayReal(16) = " " '16 censusTract
                    arrayReal(17) = CStr(0) '17 classExtension 
                    arrayReal(18) = CStr(0)   '18 frontFootage
                    arrayReal(19) = CStr(0)   '19 newConstruction
                    arrayReal(20) = CStr(0)   '20 watershed
                    arrayReal(21) = " " '21 deedVolume
                    arrayReal(22) = " "  '22 deedPage 
                    arrayReal(23) = " "  '23 platBook
                    arrayReal(24) = " " '24 platPage
                    arrayReal(25) = " "  '25 mapBook
                    arrayReal(26) = " "  '26 mapPage
                    arrayReal(27) = " "  '27 penRemitApplNumber
                    arrayReal(28) = " " '28 exemptApplNumber
                    arrayReal(29) = " "  '29 auditorCode
                    arrayReal(30) = " "  '30 treasurerCode 
                    arrayReal(31) = CStr(0)  '31 Suspend status 
                    arrayReal(32) = " "  '32 LotSize 
                    arrayReal(33) = " "  '33 Ground Rent flag 
                    arrayReal(34) = CStr(0)  '34 Ground Rent amount 
                    arrayReal(35) = " "  '35 Delinquency Flag 
                Case 800
                    arrayReal(1) = CStr(.acres)
                    arrayReal(2) = .qtrQtrSec
                    arrayReal(3) = .qtrSec
                    arrayReal(4) = .sec
                    arrayReal(5) = .township
                    arrayReal(6) = .range
                    arrayReal(7) = CStr(.subdivision)
                    arrayReal(8) = .subSection
                    arrayReal(9) = .block
                    arrayReal(10) = .plat
                    arrayReal(11) = CStr(.propertyClass)
                    arrayReal(12) = CStr(.zoningCode)
                    arrayReal(13) = CStr(.useCode)
                    arrayReal(14) = CStr(.numberHouseholds)
                    arrayReal(15) = .neighborhood
                    arrayReal(16) = .censusTract
                    arrayReal(17) = CStr(.classExtension)
                    arrayReal(18) = CStr(.frontFootage)
                    arrayReal(19) = CStr(.newConstruction)
                    arrayReal(20) = CStr(.watershed)
                    arrayReal(21) = .deedVolume
                    arrayReal(22) = .deedPage
                    arrayReal(23) = .platBook
                    arrayReal(24) = .platPage
                    arrayReal(25) = .mapBook
                    arrayReal(26) = .mapPage
                    arrayReal(27) = .penRemitApplNumber
                    arrayReal(28) = .exemptApplNumber
                    arrayReal(29) = .auditorCode
                    arrayReal(30) = .treasurerCode
                    arrayReal(31) = CStr(.suspend)
                    arrayReal(32) = .lotSize
                    arrayReal(33) = .GroundRentFlag
                    arrayReal(34) = .GroundRentAmount.ToString()
                    arrayReal(35) = .DelFlag

                    arrayPersonal(1) = " "
                    arrayPersonal(2) = " "
                    arrayPersonal(3) = " "
                    arrayPersonal(4) = CStr(0)
                    arrayPersonal(5) = " "
                    arrayPersonal(6) = " "
                    arrayPersonal(7) = CStr(0)
                    arrayPersonal(8) = CStr(0)
                    arrayPersonal(9) = " "
                    arrayPersonal(10) = CStr(0)
                    arrayPersonal(11) = CStr(0)
                    ' For type 800, both business dates are set to this fixed default on the
                    ' object itself, not only in the arrays. After a save they no longer hold
                    ' earlier values.
                    .incorporationDate = CDate("1776-07-04") 'Fourth of July is default
                    .startDateOfBusiness = CDate("1776-07-04") 'Fourth of July is default

            End Select
        End With

    End Sub
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Update the current object to the database (ends existing record,
    '''           and creates a new record based on current object's data)
    ''*************************************************************************************
    Private Function update(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo updateErr
        update = False
        Dim iTaxYearTemp As Integer
        Dim dtCurrentDateTime As Date
        Dim sTempUserId As String
        Dim sTempEffStatus As String
        Dim dtTempChangeTimeStamp As Date
        Dim aryPersonal() As String
        Dim aryReal() As String
        '** obtain the previous begTaxYear value so that you will be able to end
        '** the record in the current effective tax year.
        If Not goCalendar.obtainBegTaxYearUpdate(begTaxYear, iTaxyear, iTaxYearTemp, lErrNo, sErrDescr) Then
            Exit Function
        End If
        '* check for a dirty read
        If checkForDirtyRead(iTaxyear, sTempUserId, sTempEffStatus, dtTempChangeTimeStamp, lErrNo, sErrDescr) Then Exit Function

        '** end the current record one second before the new effective date.
        dtCurrentDateTime = DateAdd(DateInterval.Second, -1, Me.begEffDate)
        ' This is the same close-and-insert as retire, and it runs only after checkForDirtyRead
        ' found no newer save. It closes the stored row at tax year iTaxYearTemp - 1 and one
        ' second before the new effective date, then inserts the current values from iTaxYearTemp.
        If moTranConnect.tran.updtPropertyEndDate(Me.mpropertyId, Me.mbegTaxYear, iTaxYearTemp - 1, Me.mbegEffDate, dtCurrentDateTime, lErrNo, sErrDescr) Then
            begTaxYear = iTaxYearTemp
            ' The new version stays active, where retire writes I.
            effStatus = "A"

            ' This must run before the insert, for the same reason as in retire: type 800 resets
            ' the two business dates that the insert passes.
            AddParametersToAnArray(aryPersonal, aryReal)

            '** insert the new record
            If moTranConnect.tran.insertProperty(mpropertyId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mpropertyType, mpropertyNumber, mpropertyNum1, mpropertyNum2, mroutingNumber, mmapNumber, mpoliticalTownship, muserId, meffStatus, mchangeTimeStamp, mtheDeededOwner.deededOwnerId, mCAMAID, mMANUFID, misubType, aryPersonal, mincorporationDate, mstartDateOfBusiness, aryReal, lErrNo, sErrDescr) Then
                Return True
            End If
        End If
        Exit Function

updateErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Update the current object to the database (Treated as all new record)
    ''*********************************************************************************
    Private Function create(ByVal iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo createErr
        Dim iTaxyearTemp As Integer
        Dim aryPersonal() As String
        Dim aryReal() As String
        create = False

        If Not goCalendar.obtainBegTaxYearCreate(iTaxyear, iTaxyearTemp, lErrNo, sErrDescr) Then GoTo createError

        '** set the other default values.
        endEffDate = #12/31/9999#
        ' A new record is open-ended, with the far end date above and end tax year 999999999.
        ' checkForFutureYear reads that year as "no later version".
        begTaxYear = iTaxyearTemp
        endTaxYear = 999999999
        effStatus = "A"
        ''' Id isn't assigned by DB sequence.  We need to 
        ''' create an Id that is not in use for the insert.

        Dim iRandObj As New System.Random(500000)
        'Loop until a new random number is found that is not already in the
        'database.
        Do
            ' propertyId is drawn at random and redrawn until countPropertyId reports no row with
            ' it. isIdAvailable reads the id from mpropertyId, so each draw must be stored before
            ' its check.
            propertyId = iRandObj.Next()
        Loop While Not isIdAvailable(lErrNo, sErrDescr)
        ' An error inside isIdAvailable leaves lErrNo set, and create stops before the insert.
        If Not lErrNo = 0 Then GoTo createError

        ' This runs after the id is chosen and before the insert, for the same reason as in
        ' retire.
        AddParametersToAnArray(aryPersonal, aryReal)

        If moTranConnect.tran.insertProperty(mpropertyId, mbegTaxYear, mendTaxYear, mbegEffDate, mendEffDate, mpropertyType, mpropertyNumber, mpropertyNum1, mpropertyNum2, mroutingNumber, mmapNumber, mpoliticalTownship, muserId, meffStatus, mchangeTimeStamp, mtheDeededOwner.deededOwnerId, mCAMAID, mMANUFID, misubType, aryPersonal, mincorporationDate, mstartDateOfBusiness, aryReal, lErrNo, sErrDescr) Then
            create = True
        Else
            GoTo createError
        End If

        GoTo createError

createErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
createError:
        iRandObj = Nothing

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Checks whether the current PropertyId is not yet in use
    ''*************************************************************************************
    Private Function isIdAvailable(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo isIdAvailableErr
        '''*-------------------------------------------------------------------------------*
        ''' @var sData - array
        '''*-------------------------------------------------------------------------------*
        Dim sData(,) As String
        Dim lCount As Integer

        isIdAvailable = True

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then
            Exit Function
        End If
        If goTranConnect.tran.countPropertyId(Me.mpropertyId, sData, lErrNo, sErrDescr) = False Then Exit Function
        lCount = sData(0, 0)
        If lCount > 0 Then
            Return False
        End If
        Return True

isIdAvailableErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param iTaxyear  - integer type variable for passing year value.
    ''' @param  sUserId  - String Type.
    ''' @param  sEffStatus  - String Type.
    ''' @param  dtChangeTimeStamp  - Date Type.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Check for a dirty read before a persist has happened
    ''*********************************************************************************************
    Private Function checkForDirtyRead(ByVal iTaxyear As Integer, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Returns True when the stored row's changeTimeStamp differs from the one captured at the
        ' start of persistNormal, or when the row cannot be read. The row is read by property number
        ' for the effective tax year. A conflict sets lErrNo to -100000 with the refresh message.
        On Error GoTo checkForDirtyReadErr
        Dim iEffTaxYear As Integer
        Dim sData(,) As String
        checkForDirtyRead = True
        If Not goCalendar.effTaxYearByTaxYear(iTaxyear, iEffTaxYear, lErrNo, sErrDescr) Then
            Exit Function
        End If

        If Not moTranConnect.tran.getProperty(mpropertyNumber, iEffTaxYear, sData, lErrNo, sErrDescr) Then Exit Function

        If unPackDates(sData, sUserId, sEffStatus, dtChangeTimeStamp, lErrNo, sErrDescr) Then
            ' Equal timestamps mean nobody saved this property since it was loaded. Any other
            ' value stops update and retire before they close the row.
            If Not mdtSaveChangeTimeStamp = dtChangeTimeStamp Then
                checkForDirtyRead = True
                lErrNo = -100000
                sErrDescr = " The Data of this form is modified by another user. Click Ok to refresh the data."
                Err.Description = " The Data of this form is modified by another user. Click Ok to refresh the data."
            Else
                checkForDirtyRead = False
            End If
        End If

        Exit Function

checkForDirtyReadErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  sData  - array.
    ''' @param  sUserId  - String Type.
    ''' @param  sEffStatus  - String Type.
    ''' @param  dtChangeTimeStamp  - date type variable for passing change timestamp.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Unpacks date data from database check for Dirty Read
    ''*********************************************************************************
    Private Function unPackDates(ByRef sData(,) As String, ByRef sUserId As String, ByRef sEffStatus As String, ByRef dtChangeTimeStamp As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo unPackDatesErr
        '''*-------------------------------------------------------------------------------*
        ''' @var i - integer type variable as counter for for executing loops.
        '''*-------------------------------------------------------------------------------*
        Dim i As Integer
        ' Columns 12, 13 and 14 follow the same layout that unPackMe reads. A second row is sent
        ' to the error handler.
        For i = LBound(sData, 2) To UBound(sData, 2)
            If i > 0 Then
                GoTo unPackDatesErr
            End If
            sUserId = sData(12, i)
            sEffStatus = sData(13, i)
            dtChangeTimeStamp = sData(14, i)
        Next i
        unPackDates = True

        Exit Function

unPackDatesErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxYear  - integer type variable for passing year value.
    ''' @param  dtEffDate  - Date Type.
    ''' @param  sUserId  - String Type.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  This function loop through a collection and call persist method.
    ''*********************************************************************************
    Private Function persistPartyProperty(ByVal iTaxyear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, ByRef lErrNo As Integer, ByRef sErrDescr As String) As Boolean
        'Party types in the PCD ranges are stored as the PCD applicant and PCD owner types.
        Dim iCount As Integer
        Dim oPartyProperty As PartyProperty
        Try
            With Me
                For iCount = 1 To .mcolPartyProperty.Count
                    oPartyProperty = CType(.mcolPartyProperty(iCount), PartyProperty)
                    oPartyProperty.theProperty = Me
                    oPartyProperty.propertyId = propertyId
                    ' Party types strictly between 10000 and 10100 are saved as 680, and those
                    ' strictly between 20000 and 20100 as 654. So 10050 becomes 680 while 10000
                    ' itself is kept. Only the stored type changes; the collection key stays as it
                    ' was.
                    If Not oPartyProperty.IsDeleted Then
                        'To handle the PCD Clients
                        If (oPartyProperty.partyType > 10000 And oPartyProperty.partyType < 10100) Then
                            oPartyProperty.partyType = 680
                            'To handle the PCD Owners
                        ElseIf (oPartyProperty.partyType > 20000 And oPartyProperty.partyType < 20100) Then
                            oPartyProperty.partyType = 654

                        End If
                        ' partyId is copied from the attached Party just before the save, so a
                        ' party replaced on the entry is written with its current id.
                        oPartyProperty.partyId = oPartyProperty.theParty.partyId
                    End If
                    ' Deleted entries are persisted too; that save ends their rows.
                    If Not oPartyProperty.Persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Return False
                Next
            End With
            Return True
        Catch ex As Exception
            validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
            Return False
        End Try
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxYear  - integer type variable for passing year value.
    ''' @param  dtEffDate  - date type variable for passing change timestamp.
    ''' @param  sUserId  - String Type.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  This function loop through a collection and call persist method.
    ''*********************************************************************************
    Private Function persistNotes(ByVal iTaxyear As Integer, ByRef dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistNotesErr
        For Each oNote As Note In mcolNote
            With oNote
                ' Each child takes this object's propertyId just before its save, because create
                ' may have drawn a new id during this same save.
                .objectId = Me.propertyId
                If Not .Persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Exit Function
            End With
        Next oNote
        persistNotes = True

        Exit Function

persistNotesErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxYear  - integer type variable for passing year value.
    ''' @param  dtEffDate  - Date Type.
    ''' @param  sUserId  - String Type.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  This function loop through a collection and call persist method.
    ''*********************************************************************************
    Private Function persistLegalAction(ByVal iTaxyear As Integer, ByRef dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistLegalActionErr

        For Each oLegalAction As LegalAction In mcolLegalAction
            With oLegalAction
                ' The same propertyId copy as for notes.
                .PropertyId = Me.propertyId
                If Not .Persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Exit Function
            End With
        Next oLegalAction
        persistLegalAction = True

        Exit Function

persistLegalActionErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxYear  - integer type variable for passing year value.
    ''' @param  dtEffDate  - Date Type.
    ''' @param  sUserId  - String Type.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  This function loop through a collection and call persist method.
    ''*********************************************************************************
    Private Function persistMultipleOwner(ByVal iTaxyear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistMultipleOwnerErr
        Dim icount As Integer
        For icount = 1 To Me.colMultipleOwner.Count
            If Not CType(Me.colMultipleOwner(icount), MultipleOwner).persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Exit Function
        Next icount
        Return True
persistMultipleOwnerErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxyear  - integer type variable for passing year value.
    ''' @param  dtEffDate  - Date Type.
    ''' @param  sUserId  - String Type.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  This function loop through a collection and call persist method.
    ''*********************************************************************************
    Private Function persistFlag(ByVal iTaxyear As Integer, ByRef dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistFlagErr
        For Each oFlag As Norrenia.MVPTax.MD.CS.Flag In mcolFlag
            With oFlag
                ' Flags receive propertyId as objectId before each save.
                .objectId = Me.propertyId
                If Not .persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Exit Function
            End With
        Next oFlag
        persistFlag = True



        Exit Function

persistFlagErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)


    End Function
    Private Function persistSiteAddress(ByVal iTaxyear As Integer, ByRef dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistSiteAddress_Error

        Dim iCount As Integer

        ' Renumbers AddrSEQ so live addresses stay consecutive after a deletion. iCount holds the
        ' last live sequence seen, and lCounter counts the deletions passed so far. Once a
        ' deletion has been passed, each later live address takes iCount + 1. If that address is
        ' already stored, it is also marked changed so its new sequence is written. For sequences
        ' 1, 2 and 3 with 2 deleted, the third becomes 2. Numbering follows collection order, so
        ' entries must sit in sequence order.
        iCount = 0
        Dim lCounter As Integer = 0
        For Each oSiteAddress As SiteAddress In mcolSiteAddress
            With oSiteAddress


                .PropertyId = Me.propertyId
                If lCounter > 0 And (Not .IsDeleted) Then
                    .AddrSEQ = iCount + 1
                    If Not .IsNew Then
                        .HasChanged = True
                    End If
                ElseIf (.IsNew) Then
                    ' A new address always takes the next number after the last live one, whether
                    ' or not a deletion came before it.
                    .AddrSEQ = iCount + 1
                End If
                ' A deleted address keeps its old sequence and only moves the counter, so it does
                ' not shift the numbers of the live ones before it.
                If .IsDeleted Then
                    lCounter = lCounter + 1
                Else
                    iCount = .AddrSEQ
                End If
                ' Deleted addresses are persisted too; that save is what carries their removal to
                ' the database.
                If Not .Persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Exit Function
            End With
        Next oSiteAddress
        persistSiteAddress = True

        Exit Function

persistSiteAddress_Error:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    Private Function persistCityOwned(ByVal iTaxyear As Integer, ByRef dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistCityOwned_Error

        For Each oCityOwned As CityOwnedProperties In mcolCityOwned
            With oCityOwned


                ' The same propertyId copy as for notes.
                .PropertyId = Me.propertyId
                If Not .Persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Exit Function
            End With
        Next oCityOwned
        persistCityOwned = True

        Exit Function

persistCityOwned_Error:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Private Function persistUDFProperty(ByVal iTaxyear As Integer, ByRef dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistUDFProperty_Error

        For Each oUDFProperty As UDFProperty In mcolUDFProperty
            With oUDFProperty


                ' The same propertyId copy as for notes.
                .PropertyId = Me.propertyId
                If Not .Persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Exit Function
            End With
        Next oUDFProperty
        persistUDFProperty = True

        Exit Function

persistUDFProperty_Error:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Private Function persistHCDZoning(ByVal iTaxyear As Integer, ByRef dtEffDate As Date, ByVal sUserId As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo persistHCDZoning_Error

        For Each oHCDZoing As HCDZoing In mcolHCDZoning
            With oHCDZoing
                .PropertyId = Me.propertyId
                If Not .Persist(Me.moTranConnect, iTaxyear, dtEffDate, sUserId, lErrNo, sErrDescr) Then Exit Function
            End With
        Next oHCDZoing
        persistHCDZoning = True

        Exit Function

persistHCDZoning_Error:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Called from persist. Restores the saved values of this and the related objects.
    ''*********************************************************************************
    Public Function resetSavedValues(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '''*-------------------------------------------------------------------------------*
        ''' @var oTaxDetail - object for the taxDetail BR Class.
        ''' @var oNote - object for the Note BR Class.
        ''' @var iCount - integer variable used to loop through a collection.
        '''*-------------------------------------------------------------------------------*
        On Error GoTo resetSavedValues_Err
        Dim iCount As Integer
        Dim oNote As Note
        Dim oTaxDetail As TaxDetail

        resetSavedValues = False

        'set the values of the attributes to those held by the base class
        'incase the object is restored to it's original state - in case of
        'database error
        mbIsNew = mbSaveIsNew
        mbIsDeleted = mbSaveIsDeleted
        mbHasChanged = mbSaveHasChanged
        mchangeTimeStamp = mdtSaveChangeTimeStamp
        mbegEffDate = mdtSaveBegEffDate
        mbegTaxYear = mlSaveBegTaxYear

        'reset description object
        If Not myDescription.ResetSavedValues(lErrNo, sErrDescr) Then Exit Function

        'reset tax detail objects
        For Each oTaxDetail In mcolTaxDetail

            If Not oTaxDetail.ResetSavedValues(lErrNo, sErrDescr) Then Exit Function
        Next oTaxDetail

        'reset note objects
        For Each oNote In mcolNote

            If Not oNote.ResetSavedValues(lErrNo, sErrDescr) Then Exit Function
        Next oNote

        'reset party property objects
        If mcolPartyProperty.Count > 0 Then
            ' Party property entries are reset through the Base class, so the same call covers
            ' every entry type held in the collection.
            For iCount = 1 To mcolPartyProperty.Count
                If Not CType(mcolPartyProperty(iCount), Base).ResetSavedValues(lErrNo, sErrDescr) Then Exit Function

            Next iCount
        End If

        resetSavedValues = True

        Exit Function

resetSavedValues_Err:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
        oTaxDetail = Nothing
        oNote = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxYear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Gets property number (corresponding to the passed in property id)
    '''           for passed in effective tax year.
    ''*****************************************************************************
    Public Function getPropertyNumberByPropertyId(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getPropertyNumberByPropertyIdErr
        Dim lEffTaxYear As Integer
        Dim sData(,) As String
        getPropertyNumberByPropertyId = False
        If goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.tran.getPropertyNumberByPropertyId(Me.mpropertyId, lEffTaxYear, sData, lErrNo, sErrDescr) = False Then Exit Function
        ' This is written to the field directly, with no truncation and no hasChanged.
        Me.mpropertyNumber = sData(0, 0)
        getPropertyNumberByPropertyId = True
        Exit Function

getPropertyNumberByPropertyIdErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iPartyType  - String Type.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Remove Party by marking them for deletion
    ''*****************************************************************************
    Public Function removeParty(ByVal iPartyType As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        With Me
            ' An entry never stored is dropped outright. A stored one is only flagged, so
            ' persistPartyProperty can end its row. A key not in the collection raises an error,
            ' and this function has no handler.
            If CType(.colPartyProperty(CStr(iPartyType)), PartyProperty).IsNew Then
                colPartyProperty.Remove(CStr(iPartyType))
            Else
                CType(.colPartyProperty(CStr(iPartyType)), PartyProperty).IsDeleted = True
            End If
        End With
        removeParty = True
    End Function
    Public Function removeSiteAddress(ByVal iPartyType As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        With Me
            ' This follows the same rule as removeParty. The iPartyType argument is used as the
            ' site address key as it stands, and flagged addresses are renumbered around in
            ' persistSiteAddress.
            If CType(.colSiteAddress(CStr(iPartyType)), SiteAddress).IsNew Then
                colSiteAddress.Remove(CStr(iPartyType))


            Else
                CType(.colSiteAddress(CStr(iPartyType)), SiteAddress).IsDeleted = True
            End If
        End With
        removeSiteAddress = True
    End Function
    Public Function action(ByVal sFunction As String, Optional ByVal sParam As String = "", Optional ByRef oObject As Object = Nothing) As String
        Dim lErrNo As Integer = 0
        Dim sErrDescr As String = ""
        Dim sValue As String = ""

        ' This is the string-command entry point for multiple owners. The result is sErrDescr,
        ' which carries either an error text or, for totalOwnership and multipleOwnerCount, the
        ' computed value. lErrNo stays local, so callers see only that string.
        Select Case sFunction
            Case "getMultipleOwner"
                getMultipleOwner(sParam, CType(oObject, MultipleOwner), lErrNo, sErrDescr)

            Case "getPrimaryMultipleOwner"
                getPrimaryMultipleOwner(CType(oObject, MultipleOwner), lErrNo, sErrDescr)
            Case "getAllMultipleOwners"
                If sParam = "XML" Then
                Else
                    buildMultipleOwnerCollection(CType(oObject, Microsoft.VisualBasic.Collection), lErrNo, sErrDescr)
                End If

            Case "addMultipleOwner"
                If (IsNothing(sParam)) Or (sParam = "") Then
                    If IsReference(oObject) Then
                        addMultipleOwnerUsingObject(CType(oObject, MultipleOwner), lErrNo, sErrDescr)
                    Else
                        lErrNo = -1
                        sErrDescr = "Cannot create multiple owner from an empty string."
                    End If
                Else
                    If isXMLString(sParam) Then
                    Else
                        addMultipleOwner(sParam, lErrNo, sErrDescr)
                    End If
                End If

            Case "removeMultipleOwner"
                If (IsNothing(sParam)) Or (sParam = "") Then
                    ' Without a tag string, the id is taken from the passed object and wrapped as
                    ' an mmultipleOwnerId tag. Removal then always goes through the tag lookup.
                    sParam = "mmultipleOwnerId = " & CType(oObject, MultipleOwner).Item("mmultipleOwnerId").ToString()
                End If
                removeMultipleOwner(sParam, lErrNo, sErrDescr)

            Case "totalOwnership"
                If getTotalOwnership(sValue, lErrNo, sErrDescr) Then
                    sErrDescr = sValue
                End If

            Case "multipleOwnerCount"
                If countMultipleOwners(sValue, lErrNo, sErrDescr) Then
                    sErrDescr = sValue
                End If

            Case Else
                ' Unknown commands return this message instead of raising.
                sErrDescr = sFunction & " not supported by RealProperty"

        End Select

        action = sErrDescr

    End Function
    Private Function buildMultipleOwnerCollection(ByRef colCollection As Microsoft.VisualBasic.Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getAllMultipleOwnersErr
        buildMultipleOwnerCollection = False

        ' A fresh collection replaces the caller's reference. It holds only owners not flagged
        ' deleted and is keyed by mmultipleOwnerId as a string.
        colCollection = New Microsoft.VisualBasic.Collection
        Dim oMultipleOwner As MultipleOwner
        For Each oMultipleOwner In Me.colMultipleOwner
            If Not DirectCast(oMultipleOwner.Item("misDeleted"), Boolean) Then
                colCollection.Add(oMultipleOwner, CStr(oMultipleOwner.Item("mmultipleOwnerId")))
            End If
        Next

        Return True

getAllMultipleOwnersErr:

        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)


    End Function
    Private Function getTotalOwnership(ByRef sTotalOwnership As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getTotalOwnershipErr
        Dim dOwnership As Double
        getTotalOwnership = False

        Dim oMultipleOwner As MultipleOwner
        For Each oMultipleOwner In Me.colMultipleOwner

            If Not CBool(oMultipleOwner.Item("misDeleted")) Then
                ' Only owners not flagged deleted count. For example, 50 and 25.5 give "75.5".
                dOwnership = dOwnership + CDbl(oMultipleOwner.Item("mpercentOfOwnership"))
            End If
        Next
        getTotalOwnership = True
        sTotalOwnership = CStr(dOwnership)

        Exit Function

getTotalOwnershipErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)


    End Function
    Private Function addMultipleOwner(ByVal sMultipleOwner As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo addMultipleOwnerErr
        Dim sTagValue As String
        Dim oMultipleOwner As MultipleOwner
        Dim lDeededOwnerId As Integer
        addMultipleOwner = False

        If Not getTagValue(sMultipleOwner, "mdeededOwnerId", sTagValue, lErrNo, sErrDescr) Then
            If lErrNo <> 0 Then
                GoTo CleanUp
            End If
        End If
        lDeededOwnerId = CInt(sTagValue)
        If checkForDuplicateMultipleOwner(CStr(lDeededOwnerId), lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Multiple owner already exists."
            GoTo CleanUp
        End If

        oMultipleOwner = New MultipleOwner

        ' createNew builds the owner from the same tag string, and the result then takes the same
        ' add path as an object passed directly.
        If Not oMultipleOwner.createNew(sMultipleOwner, lErrNo, sErrDescr) Then
            GoTo CleanUp
        End If

        If addMultipleOwnerUsingObject(oMultipleOwner, lErrNo, sErrDescr) Then
            addMultipleOwner = True
        End If

        GoTo CleanUp

addMultipleOwnerErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

CleanUp:

        oMultipleOwner = Nothing

    End Function
    Private Function addMultipleOwnerUsingObject(ByRef oMultipleOwner As MultipleOwner, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo addMultipleOwnerUsingObjectErr
        addMultipleOwnerUsingObject = False
        Dim bItemNotFound As Boolean
        Dim lTemp As Integer
        Dim oRandom As Random
        Dim oTempMultipleOwner As MultipleOwner

        ' An id of 0 means unassigned. A random id is drawn until the collection lookup fails, and
        ' that failure shows the key is free. On Error Resume Next covers only the lookup and is
        ' switched off again inside each pass.
        If DirectCast(oMultipleOwner.Item("mmultipleOwnerId"), Integer) = 0 Then
            oRandom = New Random()

            Do
                On Error Resume Next

                lTemp = oRandom.Next()

                oTempMultipleOwner = CType(colMultipleOwner(CStr(lTemp)), MultipleOwner)

                If Err.Number = 0 Then
                    bItemNotFound = False
                Else
                    oMultipleOwner.Item("mmultipleOwnerId") = lTemp
                    bItemNotFound = True
                End If
                On Error GoTo 0

            Loop Until bItemNotFound

        End If

        ' Duplicates are matched by deeded owner name among owners not flagged deleted. A rejected
        ' owner is never added, even when it was given an id above.
        If checkForDuplicateMultipleOwner(oMultipleOwner.theDeededOwner.name, lErrNo, sErrDescr) Then
            lErrNo = -1
            sErrDescr = "Multiple owner already exists."
            Exit Function
        End If

        ' Adding a primary owner, one whose mprimaryOwner is 1, sets every existing owner's
        ' mprimaryOwner to -2. Only the new one then holds 1, and getPrimaryMultipleOwner finds
        ' it.
        If CInt(oMultipleOwner.Item("mprimaryOwner")) = 1 Then
            Dim oMultipleOwnerSet As MultipleOwner
            For Each oMultipleOwnerSet In Me.colMultipleOwner
                oMultipleOwnerSet.Item("mprimaryOwner") = -2
            Next
        End If


        ' The key is the id as a string, which is what the tag lookups in removeMultipleOwner and
        ' getMultipleOwner use.
        Me.colMultipleOwner.Add(oMultipleOwner, CStr(oMultipleOwner.Item("mmultipleOwnerId")))

        addMultipleOwnerUsingObject = True

        Exit Function

addMultipleOwnerUsingObjectErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Private Function removeMultipleOwner(ByVal sMultipleOwner As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo removeMultipleOwnerErr
        Dim sTagValue As String
        Dim oMultipleOwner As MultipleOwner
        Dim bFound As Boolean = False
        removeMultipleOwner = False
        ' Tags are tried in order: id, then name, then display order, and the first tag present
        ' decides. A name or display order matching several owners selects the last match.
        If getTagValue(sMultipleOwner, "mmultipleOwnerId", sTagValue, lErrNo, sErrDescr) Then
            On Error Resume Next
            oMultipleOwner = CType(colMultipleOwner(sTagValue), MultipleOwner)
            If Err.Number = 0 Then bFound = True
            On Error GoTo 0

        ElseIf getTagValue(sMultipleOwner, "mname", sTagValue, lErrNo, sErrDescr) Then
            Dim oTempMultipleOwner As MultipleOwner
            For Each oTempMultipleOwner In Me.colMultipleOwner
                If Not oTempMultipleOwner.theDeededOwner Is Nothing Then
                    If oTempMultipleOwner.theDeededOwner.name = sTagValue Then
                        oMultipleOwner = oTempMultipleOwner
                        bFound = True

                    End If

                End If
            Next

        ElseIf getTagValue(sMultipleOwner, "mdisplayOrder", sTagValue, lErrNo, sErrDescr) Then
            Dim oTempMultipleOwner As MultipleOwner
            For Each oTempMultipleOwner In Me.colMultipleOwner
                If oTempMultipleOwner.Item("mdisplayOrder").ToString = sTagValue Then
                    oMultipleOwner = oTempMultipleOwner
                    bFound = True

                End If
            Next

        End If

        If bFound Then
            ' The primary owner is refused with lErrNo -1 and stays in place.
            If CInt(oMultipleOwner.Item("mprimaryOwner")) = 1 Then
                lErrNo = -1
                sErrDescr = "Multiple owner is the primary owner."
                Exit Function
            Else
                ' Removal only flags misDeleted, so the owner stays in the collection for the next
                ' save. The count, total, duplicate and build functions all skip flagged entries.
                oMultipleOwner.Item("misDeleted") = True
                removeMultipleOwner = True
            End If

        Else
            lErrNo = -1
            sErrDescr = "Multiple owner not found."
            Exit Function
        End If


        Exit Function

removeMultipleOwnerErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Private Function checkForDuplicateMultipleOwner(ByVal sDeededOwnerName As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo checkForDuplicateMultipleOwnerErr
        checkForDuplicateMultipleOwner = False
        Dim oMultipleOwner As MultipleOwner

        For Each oMultipleOwner In Me.colMultipleOwner
            If Not CBool(oMultipleOwner.Item("misDeleted")) Then
                If oMultipleOwner.theDeededOwner.name = sDeededOwnerName Then
                    Return True
                End If
            End If
        Next

        Exit Function

checkForDuplicateMultipleOwnerErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Private Function countMultipleOwners(ByRef sValue As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo countMultipleOwnersErr
        Dim iCounter As Integer
        countMultipleOwners = False
        Dim oMultipleOwner As MultipleOwner
        For Each oMultipleOwner In Me.colMultipleOwner
            If Not CBool(oMultipleOwner.Item("misDeleted")) Then
                iCounter = iCounter + 1
            End If
        Next
        sValue = CStr(iCounter)
        Return True

countMultipleOwnersErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Private Function getMultipleOwnerInfo(ByRef iTaxyear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getMultipleOwnerInfoErr
        getMultipleOwnerInfo = False
        Dim omultipleOwner As MultipleOwner
        omultipleOwner = New MultipleOwner
        ' A False result with lErrNo 0 counts as success and leaves the collection without added
        ' owners.
        If omultipleOwner.getAllMultipleOwnerByProperty(Me, Me.colMultipleOwner, iTaxyear, lErrNo, sErrDescr) Then
            getMultipleOwnerInfo = True
        Else
            If lErrNo <> 0 Then
                GoTo CleanUp
            Else
                getMultipleOwnerInfo = True
                GoTo CleanUp
            End If
        End If

        GoTo CleanUp

getMultipleOwnerInfoErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
CleanUp:
        omultipleOwner = Nothing
    End Function
    Private Function getMultipleOwner(ByVal sParam As String, ByRef oMultipleOwner As MultipleOwner, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo getMultipleOwnerErr
        Dim sTagValue As String
        Dim oTempMultipleOwner As MultipleOwner
        getMultipleOwner = False
        ' This uses the same tag order as removeMultipleOwner, but a name or display order returns
        ' the first match. Errors from getTagValue are discarded by passing 0 and empty text.
        If getTagValue(sParam, "mmultipleOwnerId", sTagValue, 0, "") Then
            On Error Resume Next
            oMultipleOwner = CType(mcolMultipleOwner(sTagValue), MultipleOwner)
            If Err.Number > 0 Then
                lErrNo = -1
                sErrDescr = "Multiple Owner not found."
            Else
                getMultipleOwner = True
                Exit Function
            End If
            On Error GoTo 0

        ElseIf getTagValue(sParam, "mname", sTagValue, 0, "") Then
            For Each oTempMultipleOwner In mcolMultipleOwner
                If Not oTempMultipleOwner.theDeededOwner Is Nothing Then
                    If oTempMultipleOwner.theDeededOwner.name = sTagValue Then
                        getMultipleOwner = True
                        oMultipleOwner = oTempMultipleOwner

                        Exit Function

                    End If

                End If
            Next

        ElseIf getTagValue(sParam, "mdisplayOrder", sTagValue, 0, "") Then
            For Each oTempMultipleOwner In mcolMultipleOwner
                If oTempMultipleOwner.Item("mdisplayOrder").ToString = sTagValue Then
                    getMultipleOwner = True
                    oMultipleOwner = oTempMultipleOwner
                    Exit Function
                End If
            Next
        Else
            sErrDescr = "Tag multipleOwnerId not found."
            lErrNo = -1
        End If

        ' Every path that found no owner ends here with lErrNo -1 and this text.
        lErrNo = -1
        sErrDescr = "Multiple Owner not found."


        Exit Function

getMultipleOwnerErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Private Function getPrimaryMultipleOwner(ByRef oMultipleOwner As MultipleOwner, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getPrimaryMultipleOwnerErr
        getPrimaryMultipleOwner = False
        Dim omultipleOwnerSet As MultipleOwner
        For Each omultipleOwnerSet In mcolMultipleOwner
            ' The first owner holding 1 is returned. With none, the function returns False and
            ' sets lErrNo to -1.
            If CInt(omultipleOwnerSet.Item("mprimaryOwner")) = 1 Then
                oMultipleOwner = New MultipleOwner
                oMultipleOwner = omultipleOwnerSet
                Return True
            End If
        Next
        If getPrimaryMultipleOwner Then
            'we are done here.
            Exit Function
        Else
            sErrDescr = "No Primary MultipleOwner found."
            lErrNo = -1
        End If

        Exit Function

getPrimaryMultipleOwnerErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Public Function isPropertyNumberinUse(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo isPropertyNumberinUseError
        Dim sData(,) As String
        Dim lCount As Integer
        isPropertyNumberinUse = True

        If goTranConnect.tran.countPropertyNumbers(mpropertyNumber, mpropertyId, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        lCount = sData(0, 0)
        ' Returns False when countPropertyNumbers reports one or more rows for mpropertyNumber and
        ' mpropertyId, and True when the count is zero.
        If lCount > 0 Then
            Return False
        End If
        Return True

isPropertyNumberinUseError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)


    End Function
    Public Function cancelLock(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo cancelLockErr
        If Not mmyConcurrent.cancelLock(lErrNo, sErrDescr) Then Exit Function

        Return True

cancelLockErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)

    End Function
    Public Function storeDeededOwner(ByVal dtEffDate As Date, ByRef lDeededOwnerId As Integer, ByVal sDeededOwnerName As String, ByRef colDeededOwner As Microsoft.VisualBasic.Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        'Purpose: Create a new deeded owner, add it to the collection and assign
        '         the new object to the current record's deeded owner object.

        On Error GoTo storeDeededOwnerErr
        storeDeededOwner = False

        ' A blank or whitespace-only name changes nothing, and the function still returns True.
        If Trim(sDeededOwnerName) <> String.Empty Then

            'If there is an empty deeded owner field
            '  or the deeded owner is already in the collection
            'Do not add it again.
            If Not checkCollection(colDeededOwner, CStr(lDeededOwnerId)) Then
                ' An id of 0 means a new owner. createNew assigns the id, and it is passed back to
                ' the caller through lDeededOwnerId.
                If lDeededOwnerId = 0 Then
                    theDeededOwner = New DeededOwner
                    If theDeededOwner.createNew(lErrNo, sErrDescr) = False Then Exit Function
                    lDeededOwnerId = theDeededOwner.deededOwnerId
                Else
                    theDeededOwner = New DeededOwner
                    theDeededOwner.deededOwnerId = lDeededOwnerId

                    'set deeded owner object
                    If theDeededOwner.getInfo(dtEffDate, lErrNo, sErrDescr) = False Then Exit Function

                End If

                theDeededOwner.name = sDeededOwnerName
                ' The collection is keyed by owner id as a string, so a later call with the same
                ' id takes the rename branch below.
                colDeededOwner.Add(theDeededOwner, CStr(theDeededOwner.deededOwnerId))
            Else
                ' An owner already in the shared collection is renamed in place. Every property
                ' holding that instance sees the new name.
                CType(colDeededOwner.Item(CStr(lDeededOwnerId)), DeededOwner).name = sDeededOwnerName
                theDeededOwner = CType(colDeededOwner.Item(CStr(lDeededOwnerId)), DeededOwner)
            End If

        End If
        Return True

storeDeededOwnerErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, , msOBJECTNAME)
    End Function
    Public Function getNextPropertyNumber(ByRef sNewPropertyNumber As String, ByRef sOldPropertyNumber As String, ByVal iTaxyear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo getNextPropertyNumberErr
        getNextPropertyNumber = False

        Dim iEffTaxYear As Integer
        Dim sData(,) As String
        If goCalendar.effTaxYearByTaxYear(iTaxyear, iEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getNextRealPropertyNumber(sOldPropertyNumber, iEffTaxYear, dtEffDate, sData, lErrNo, sErrDescr) = False Then Exit Function

        ' The result comes back as the only cell, sData(0, 0).
        sNewPropertyNumber = sData(0, 0)
        getNextPropertyNumber = True
        Exit Function

getNextPropertyNumberErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getNextPropertyNumberErr", msOBJECTNAME)

    End Function
    Public Function getPrevPropertyNumber(ByRef sNewPropertyNumber As String, ByRef sOldPropertyNumber As String, ByVal iTaxyear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo getPrevPropertyNumberErr
        getPrevPropertyNumber = False

        Dim iEffTaxYear As Integer
        Dim sData(,) As String
        If goCalendar.effTaxYearByTaxYear(iTaxyear, iEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getPrevRealPropertyNumber(sOldPropertyNumber, iEffTaxYear, dtEffDate, sData, lErrNo, sErrDescr) = False Then Exit Function

        sNewPropertyNumber = sData(0, 0)
        getPrevPropertyNumber = True
        Exit Function

getPrevPropertyNumberErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPrevPropertyNumber", msOBJECTNAME)

    End Function
    ''' @return True or False
    '''   @brief  Create a flag based on all passed parameters.
    Public Function createFlag(ByVal iTaxYear As Integer, ByVal iFlagType As Integer, ByVal sNote As String, Optional ByRef iDuration As Integer = 0, Optional ByRef iFlagOrigin As Integer = 0, Optional ByRef iUserRemovable As Integer = 0, Optional ByRef iflagState As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        createFlag = True
    End Function
    ''' @return True or False
    '''   @brief  Promote current value to the posted value.
    Public Function promoteValue(ByRef iTaxYear As Integer, ByRef lValueTypeId As Integer, ByRef lreasonForChangeId As Integer, ByRef lvalueEventTypeCode As Integer, ByRef dtvalueDate As Date, ByRef sUserId As String, ByRef sNote As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        promoteValue = False

    End Function

    Public Function doesPropertyExistInTransferYear(ByVal iTransferTaxYear As Integer, ByVal sPropertyNumber As String, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean

        On Error GoTo doesPropertyExistInTransferYearError

        doesPropertyExistInTransferYear = False
        Dim sData(,) As String

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.countPropertyNumberByTaxYear(iTransferTaxYear, sPropertyNumber, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' True when the count for that tax year is above zero.
        If CInt(sData(0, 0)) > 0 Then
            Return True
        Else
            doesPropertyExistInTransferYear = False
            Exit Function
        End If

doesPropertyExistInTransferYearError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "doesPropertyExistInTransferYear", msOBJECTNAME)
    End Function
    Public Function doesPropertyHasTransactionAfterDate(ByVal dTransferDate As Date, ByVal sPropertyNumber As String, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        On Error GoTo doesPropertyHasTransactionAfterDateError
        doesPropertyHasTransactionAfterDate = False

        Dim sData As System.Data.DataTable


        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If (goTranConnect.tran.doesPropertyHasTransactionAfterDate(sData, sPropertyNumber, dTransferDate, lErrNo, sErrDescr) = False) Then
            Exit Function
        Else
            ' An empty table or a zero count both return False.
            If (sData.Rows.Count > 0) Then
                If (CInt(sData.Rows(0).Item(0)) > 0) Then
                    Return True
                Else
                    doesPropertyHasTransactionAfterDate = False
                    Exit Function
                End If
            End If
        End If

        Exit Function

doesPropertyHasTransactionAfterDateError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "doesPropertyExistInTransferYear", msOBJECTNAME)
    End Function

    Public Function doesPropertyChangeInTaxYear(ByVal TaxYear As Integer, ByVal dTransferDate As Date, ByVal sPropertyNumber As String, ByRef sMessage As String, ByVal currTaxYear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean

        On Error GoTo doesPropertyChangeInTaxYearError

        doesPropertyChangeInTaxYear = False
        Dim sData As System.Data.DataTable
        Dim lEffTaxyear As Integer

        If goCalendar.effTaxYearByTaxYear(TaxYear, lEffTaxyear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If


        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If (goTranConnect.tran.doesPropertyChangeInTaxYear(sData, sPropertyNumber, lEffTaxyear, lErrNo, sErrDescr) = False) Then
            Exit Function
        End If

        If sData.Rows.Count > 0 Then
            ' A property row ended before 999999999 returns at once with the short message.
            ' Otherwise each child whose row has ended adds a line, and the function returns True
            ' only if at least one did. The explanatory text and the question are appended either
            ' way.
            If CInt(sData.Rows(0).Item("Prop End")) <> 999999999 Then
                sMessage = "Property Changed"
                Return True
            Else
                sMessage = "The following record(s) have changed for Property Number " & sPropertyNumber & " between Tax Years " & TaxYear & " and " & currTaxYear & vbCrLf
                If CInt(sData.Rows(0).Item("Party P End")) <> 999999999 Then
                    sMessage = sMessage & vbCrLf & vbTab & "* Party Property"
                    doesPropertyChangeInTaxYear = True
                End If

                If CInt(sData.Rows(0).Item("Deed End")) <> 999999999 Then
                    sMessage = sMessage & vbCrLf & vbTab & "* Property Deeded Owner"
                    doesPropertyChangeInTaxYear = True
                End If

                If CInt(sData.Rows(0).Item("Site End")) <> 999999999 Then
                    sMessage = sMessage & vbCrLf & vbTab & "* Property Site Address"
                    doesPropertyChangeInTaxYear = True
                End If

                If CInt(sData.Rows(0).Item("Desc End")) <> 999999999 Then
                    sMessage = sMessage & vbCrLf & vbTab & "* Property Description"
                    doesPropertyChangeInTaxYear = True
                End If

                sMessage = sMessage & vbCrLf & vbCrLf & _
                    "Any changes made using the wizard will only be reflected on the Current Tax Year."
                sMessage = sMessage & vbCrLf & _
                    "Use the Property Maintenance screen to make changes to the prior Tax Year(s)."
                sMessage = sMessage & vbCrLf & _
                    "If you have any question; Please contact your system Administrator."
                sMessage = sMessage & vbCrLf & vbCrLf & "Do you want to proceed?"
            End If
        End If

        Exit Function

doesPropertyChangeInTaxYearError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "doesPropertyChangeInTaxYear", msOBJECTNAME)
    End Function
    Public Function getPropertyInfoByPropertyNumber(ByVal sPropertyNumber As String, ByVal lEffTaxYear As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sFuncName As String = "getPropertyInfoByPropertyNumber"
        Dim sData(,) As String

        On Error GoTo getPropertyInfoByPropertyNumberError

        getPropertyInfoByPropertyNumber = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getPropertyInfoByPropertyNumber(sPropertyNumber, lEffTaxYear, sData, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' These fields are written directly, bypassing the setters. hasChanged is not raised and
        ' the 25-character limits are not applied.
        mpropertyId = sData(0, 0)
        mpropertyNum1 = sData(1, 0)
        mpropertyNum2 = sData(2, 0)
        mpropertyType = sData(3, 0)
        Return True

getPropertyInfoByPropertyNumberError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, sFuncName, msOBJECTNAME)
    End Function
    Private Function createNewConstructionFlag(ByRef lRFCId As Integer, ByRef lValueTypeId As Integer)
        Dim oNewConstructFlag As Norrenia.MVPTax.MD.CS.Flag
        Dim bCreateNew As Boolean
        ' Acts only for value type 80 with reason 100, 101 or 102; anything else returns without
        ' touching the flags. An existing flag of type 10016 that is not flagged deleted is
        ' updated in place. Otherwise a new one is built and added under its type as key.
        Select Case lValueTypeId
            Case 80
                Select Case lRFCId
                    Case 100, 101, 102
                    Case Else
                        GoTo CleanUp
                End Select
                If flagExists(10016) Then
                    oNewConstructFlag = CType(mcolFlag(CStr(10016)), Norrenia.MVPTax.MD.CS.Flag)
                Else
                    oNewConstructFlag = New Norrenia.MVPTax.MD.CS.Flag
                    bCreateNew = True
                End If
                ' Reasons 100 and 102 also set Duration to 1. Reason 101 leaves Duration as it was
                ' and sets only the type and state.
                Select Case lRFCId
                    Case 100, 102
                        oNewConstructFlag.Duration = 1
                        oNewConstructFlag.flagType = 10016
                        oNewConstructFlag.flagState = 454
                    Case 101
                        oNewConstructFlag.flagType = 10016
                        oNewConstructFlag.flagState = 455
                End Select
                oNewConstructFlag.flagOrigin = 1
                oNewConstructFlag.userRemovable = 1
                oNewConstructFlag.objectId = Me.propertyId
                oNewConstructFlag.objectType = msOBJECTNAME
                ' Only a new flag is added, because an existing one already sits in mcolFlag under
                ' the same key and adding it again would raise a duplicate-key error.
                If bCreateNew Then
                    mcolFlag.Add(oNewConstructFlag, CStr(oNewConstructFlag.flagType))
                End If
        End Select
CleanUp:

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iFlagType  - integer type variable for passing FlagType.
    ''' @param  iflagState  - integer type variable for passing flagState.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    ''' @brief  PREEXISTING FLAG
    '''             '' Check if a passed in FlagType has been stored for this object.
    '''             '' if yes, set the flagState of this object for out pass back
    ''******************************************************************************
    Public Function flagExists(ByVal iFlagType As Integer, Optional ByRef iflagState As Integer = 0, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' STATE                     NAME                    DESC                VISIBLE
        ' 200   Not Complete    New Construction (not completed)    Yes
        ' 201   Complete        New Construction                    No
        ' TYPE                      NAME                    DESC                ROLL YR Beg     ROLL YR END                 DEFAULT         VISIBLE
        ' 10016 New Construction    New Construction (not completed)  optional (3 years)          optional (after 3 years)        200             yes
        ' RFC:                   RFC_id:  Name                    FromValueTypeCode Type RFCOperation
        '                        100      PermitComplDecrPerm     80        R         decrement
        '                        101      PermitComplDel          80        R         delete
        '                        102      PermitDateChgComplYr    80        R         decrement
        flagExists = False
        ' A flag flagged deleted counts as absent. iflagState is written only when the flag is
        ' present, so callers must not read it after a False result.
        If checkCollection(mcolFlag, CStr(iFlagType)) Then
            flagExists = Not CType(mcolFlag(CStr(iFlagType)), Norrenia.MVPTax.MD.CS.Flag).IsDeleted
            If flagExists Then
                iflagState = CType(mcolFlag(CStr(iFlagType)), Norrenia.MVPTax.MD.CS.Flag).flagState
            End If
        End If

    End Function
    '''*-------------------------------------------------------------------------------*
    '''    @param  dtEffDate  - Variable type date for passing the current system date of the system file.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  get information from the DeededOwner BR object
    ''*************************************************************************************
    Public Function getDeededOwnerInfo(ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sFuncName As String = "getDeededOwnerInfo"
        On Error GoTo getDeededOwnerInfoErr

        'fetch the deeded owner object data - this info is not stored
        'with the property object.

        getDeededOwnerInfo = False
        ' The owner is read by the id already held in theDeededOwner; the property row does not
        ' carry the owner's details.
        If Not theDeededOwner.getInfo(dtEffDate, lErrNo, sErrDescr) Then
            Exit Function
        End If
        getDeededOwnerInfo = True
        Exit Function

getDeededOwnerInfoErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, sFuncName, msOBJECTNAME)
    End Function
    Public Function getMinAndMaxBegTaxYear(ByRef sData(,) As String, ByRef sPropertyNumber As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sFuncName As String = "getMinAndMaxBegTaxYear"
        On Error GoTo getMinAndMaxBegTaxYearError

        getMinAndMaxBegTaxYear = False

        goTranConnect.setContext(False)

        If Not goTranConnect.tran.getMinAndMaxBegTaxYearForProperty(sData, sPropertyNumber, lErrNo, sErrDescr) Then
            Exit Function
        End If
        getMinAndMaxBegTaxYear = True
        Exit Function
getMinAndMaxBegTaxYearError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, sFuncName, msOBJECTNAME)
        If lErrNo = 911 Then
        End If

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxYear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief   Get information from Property table for certain passed property number and taxyear.
    '''             Unpacking code may have fill information for objects in other tables - 
    '''             they won't be saved if deleted - but this can produce cross-talk bugs
    ''*************************************************************************************
    Public Function getObjectInfoOnlyByPropertyNumber(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        '''*-------------------------------------------------------------------------------*
        ''' @var sData - object type for the database query results.
        ''' @var lEffTaxYear - long type variable used to calculate effective tax year.
        '''*-------------------------------------------------------------------------------*
        Dim lEffTaxYear As Integer
        Dim sData(,) As String
        Dim sFuncName As String = "getObjectInfoOnlyByPropertyNumber"
        On Error GoTo getObjectInfoOnlyByPropertyNumberErr

        getObjectInfoOnlyByPropertyNumber = False
        If goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getPropertyByPropertyNumber(mpropertyNumber, lEffTaxYear, sData, lErrNo, sErrDescr) Then
            ' With bPropertyOnly True, the real property columns are skipped and no child
            ' collection is loaded.
            If unPackMe(sData, lErrNo, sErrDescr, True) Then
                getObjectInfoOnlyByPropertyNumber = True
            End If
        End If
        ' mtaxYear is set even when the lookup or the unpack failed.
        mtaxYear = iTaxYear

        Exit Function

getObjectInfoOnlyByPropertyNumberErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, sFuncName, msOBJECTNAME)

    End Function
    ''' @param  sMachineId  - string Variable.
    ''' @param  sUserId  - string Variable.
    ''' @param  sLockingFunction  - string Variable.
    ''' @param  sLockedUserId  - string Variable.
    ''' @param  iLockType  - integer Variable.
    ''' @param  iReturnLockType  - integer Variable.
    ''' @param iTaxYear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief Return true if record is successfully locked or if
    '''          record is already locked by the same user
    ''*********************************************************************************
    Public Function lockMe(ByVal iTaxYear As Integer, ByVal sMachineId As String, ByVal sLockingFunction As String, ByVal sUserId As String, ByVal sLockedUserId(,) As String, ByVal iLockType As Integer, ByVal iReturnLockType As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        On Error GoTo lockMeErr
        lockMe = False

        ' propertyId and begTaxYear must already be loaded, since both go to getLock.
        ' persistNormal releases the lock after a full save, and cancelLock drops it otherwise.
        If Not mmyConcurrent.getLock(sMachineId, sUserId, msOBJECTNAME, propertyId, begTaxYear, iTaxYear, iLockType, sLockingFunction, iReturnLockType, sLockedUserId, lErrNo, sErrDescr) Then
            Exit Function
        End If
        lockMe = True

        Exit Function

lockMeErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "lockMe", msOBJECTNAME)

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return The new RealProperty Object
    '''   @brief Function clones and returns a new RealProperty
    '''          object.  All properties are populated.  Collection properties are
    '''          deep copied.  The new object is marked as new so that it will be
    '''          persisted.
    ''*********************************************************************************
    Public Function clone(Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As RealProperty

        ' Copies the record and the description, lock object, party properties, site addresses,
        ' recording info, notes, flags and multiple owners. Tax details, legal actions, city-owned
        ' entries, zoning, user-defined fields and the remaining collections are not copied and
        ' start empty from the constructor.
        Dim oRealProperty As RealProperty
        Dim oPartyProperty As PartyProperty
        Dim oNote As Note
        Dim oFlag As Norrenia.MVPTax.MD.CS.Flag
        Dim oRecordingInfo As RecordingInfo
        oRealProperty = New RealProperty
        Try
            With oRealProperty
                .begEffDate = Me.begEffDate
                .begTaxYear = Me.begTaxYear
                .changeTimeStamp = Me.changeTimeStamp
                .effStatus = Me.effStatus
                .endEffDate = Me.endEffDate
                .endTaxYear = Me.endTaxYear
                .mapNumber = Me.mapNumber

                .myDescription = Me.myDescription.clone(lErrNo, sErrDescr)

                .myConcurrent = Me.myConcurrent.clone(lErrNo, sErrDescr)
                For Each oPartyProperty In mcolPartyProperty

                    ' Party properties are keyed by partyType, like the source, so the fill
                    ' functions find them by type.
                    .colPartyProperty.Add(oPartyProperty.clone(lErrNo, sErrDescr), CStr(oPartyProperty.partyType))
                Next oPartyProperty

                Dim oSiteaddress As SiteAddress
                For Each oSiteaddress In mcolSiteAddress
                    ' Site addresses are keyed by their Id rather than by sequence.
                    .colSiteAddress.Add(oSiteaddress.clone, CStr(oSiteaddress.Id))
                Next
                .acres = Me.acres

                .block = Me.block

                .neighborhood = Me.neighborhood
                .numberHouseholds = Me.numberHouseholds
                .plat = Me.plat
                .propertyClass = Me.propertyClass
                .qtrQtrSec = Me.qtrQtrSec
                .qtrSec = Me.qtrSec
                .range = Me.range
                .sec = Me.sec
                .subdivision = Me.subdivision
                .subSection = Me.subSection
                .township = Me.township
                .useCode = Me.useCode
                .zoningCode = Me.zoningCode
                .censusTract = Me.censusTract
                .frontFootage = Me.frontFootage
                .newConstruction = Me.newConstruction
                .watershed = Me.watershed
                .deedVolume = Me.deedVolume
                .deedPage = Me.deedPage
                .platBook = Me.platBook
                .platPage = Me.platPage
                .mapBook = Me.mapBook
                .mapPage = Me.mapPage
                .penRemitApplNumber = Me.penRemitApplNumber
                .exemptApplNumber = Me.exemptApplNumber
                .auditorCode = Me.auditorCode
                .treasurerCode = Me.treasurerCode
                .classExtension = Me.classExtension
                .suspend = Me.suspend
                .realType = Me.realType
                ' propertyId is copied, but saving the clone as a new record runs create, which
                ' draws a fresh id and overwrites this one.
                .propertyId = Me.propertyId
                .propertyNumber = Me.propertyNumber
                .propertyNum1 = Me.propertyNum1
                .propertyNum2 = Me.propertyNum2
                .propertyClass = Me.propertyClass
                .routingNumber = Me.routingNumber
                .camaId = Me.camaId
                .manufId = Me.manufId
                .politicalTownship = Me.politicalTownship
                .parcelType = Me.parcelType
                .propertyType = Me.propertyType
                .theDeededOwner = Me.theDeededOwner.clone
                'Ground rent flag and amount
                .GroundRentFlag = Me.GroundRentFlag
                .GroundRentAmount = Me.GroundRentAmount

                'Delinquency flag
                .DelFlag = Me.DelFlag

                .lotSize = Me.lotSize

                For Each oRecordingInfo In mcolRecordingInfo
                    .colRecordingInfo.Add(oRecordingInfo.clone(lErrNo, sErrDescr), CStr(oRecordingInfo.recordingInfoId))
                Next oRecordingInfo
                .userId = Me.userId

                For Each oNote In mcolNote
                    .colNote.Add(oNote.clone(lErrNo, sErrDescr), CStr(oNote.noteId))
                Next oNote

                For Each oFlag In mcolFlag
                    .colFlag.Add(oFlag.clone(lErrNo, sErrDescr), CStr(oFlag.flagType))
                Next oFlag


                Dim oMultipleOwner As MultipleOwner
                For Each oMultipleOwner In Me.colMultipleOwner
                    .colMultipleOwner.Add(oMultipleOwner.clone(lErrNo, sErrDescr), CStr(oMultipleOwner.Item("mmultipleOwnerId")))
                    ' Each cloned multiple owner is pointed at the clone, not at the source.
                    CType(.colMultipleOwner(CStr(oMultipleOwner.Item("mmultipleOwnerId"))), MultipleOwner).theProperty = oRealProperty
                Next

                .subType = Me.misubType

                ' The setters above raised hasChanged on the clone. Copying the source flags here,
                ' after all assignments, replaces that with the source's state before isNew is
                ' forced True.
                .hasChanged = Me.hasChanged
                .isDeleted = Me.isDeleted
                .isNew = Me.isNew
                'everything's a new record now
                .isNew = True
                '** copy the reference to itself in Description.
                .myDescription.theProperty = oRealProperty
            End With
            clone = oRealProperty
        Catch ex As Exception
            errHandle(ex)
        Finally
            ' clone already holds the reference, so clearing the local here does not affect the
            ' returned object. On an exception the function returns Nothing.
            oRealProperty = Nothing
            oPartyProperty = Nothing
            oRecordingInfo = Nothing
            oNote = Nothing
            oFlag = Nothing
        End Try
    End Function

    Public Function getNewDeededOwner(ByVal dtEffDate As Date, ByRef colTemp As Microsoft.VisualBasic.Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getNewOwnerError

        Dim bIsItemNotFound As Boolean = False
        Dim oDeededOwner As DeededOwner

        getNewDeededOwner = False

        'populate the new owners object BR object
        If Not theDeededOwner.deededOwnerId = 0 Then
            ' An owner id of 0 means none is set. Nothing is loaded, and the function still
            ' returns True.
            oDeededOwner = New DeededOwner
            oDeededOwner.deededOwnerId = theDeededOwner.deededOwnerId

            'set deeded owner object
            If oDeededOwner.getInfo(dtEffDate, lErrNo, sErrDescr) = False Then Exit Function

            ' 457 is the Collection duplicate-key error. When colTemp already holds this owner,
            ' the handler sets bIsItemNotFound, and Resume Next continues at the If below. The
            ' existing instance from colTemp is then used, so properties sharing an owner share
            ' one object.
            colTemp.Add(oDeededOwner, CStr(oDeededOwner.deededOwnerId))
            If bIsItemNotFound Then
                theDeededOwner = CType(colTemp(CStr(oDeededOwner.deededOwnerId)), DeededOwner)
                bIsItemNotFound = False
            Else
                theDeededOwner = oDeededOwner
            End If
        End If
        getNewDeededOwner = True

        Exit Function

getNewOwnerError:
        ' Only the duplicate-key case resumes; any other error goes to validateError and the
        ' function returns False.
        If Err.Number = 457 Then
            bIsItemNotFound = True
            Resume Next
        End If
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getNewDeededOwner", msOBJECTNAME)

CleanUp:

        oDeededOwner = Nothing

    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxYear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  put the recordingInfo into the database.
    ''*********************************************************************************
    Private Function persistRecordingInfo(ByVal iTaxYear As Integer, ByVal dtEffDate As Date, ByVal sUserId As String, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        On Error GoTo persistRecordingInfoError
        Dim oRecordingInfo As RecordingInfo
        For Each oRecordingInfo In mcolRecordingInfo
            With oRecordingInfo
                .theProperty = Me
                If Not .persist(Me.moTranConnect, iTaxYear, dtEffDate, sUserId, lErrNo, sErrDescr) Then
                    GoTo CleanUp
                End If
            End With
        Next oRecordingInfo
        persistRecordingInfo = True
        GoTo CleanUp

persistRecordingInfoError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "persistRecordingInfo", msOBJECTNAME)
CleanUp:
        oRecordingInfo = Nothing
    End Function
    '''*-------------------------------------------------------------------------------*
    ''' @param  iTaxYear  - integer type variable for passing year value.
    ''' @param  lErrNo   - integer type variable for passing Error Number.
    ''' @param  sErrDescr  - Variable type String for passing Error Discription.
    ''' @return True or False
    '''   @brief  Fill the recordInfo object by the related recordInfo which are belong to the current instance of the class.
    ''*******************************************************************************************************************************
    Private Function getRecordingInfo(ByVal iTaxYear As Integer, Optional ByVal lErrNo As Integer = 0, Optional ByVal sErrDescr As String = "") As Boolean
        'Get all recording info for the property.
        Dim oRecordinginfo As RecordingInfo
        Try
            oRecordinginfo = New RecordingInfo
            oRecordinginfo.theProperty = Me
            If oRecordinginfo.getAllInfo(iTaxYear, lErrNo, sErrDescr) Then
                mcolRecordingInfo = oRecordinginfo.colRecordingInfo
            End If
            ' Returns True even when getAllInfo fails, and the previous collection is kept in that
            ' case.
            getRecordingInfo = True
        Catch ex As Exception
            errHandle(ex)
        End Try
        oRecordinginfo = Nothing

    End Function
    Public Function hasPendingTransfers(ByVal sPropertyNumber As String) As Boolean
        'Checks for open transfers
        Dim iTransferType As Integer
        Dim sTransferNumber As String
        hasPendingTransfers = False
        Dim oTransferFrom As TransferFrom
        Dim oTransferTo As TransferTo
        Try
            oTransferFrom = New TransferFrom
            oTransferTo = New TransferTo
            ' The from side is checked before the to side. The first hit returns True without
            ' checking the other, and an exception returns False after errHandle.
            If oTransferFrom.doesPropertyHavePendingTransfers(sPropertyNumber, iTransferType, sTransferNumber) Then
                hasPendingTransfers = True
                Exit Try
            End If
            If oTransferTo.doesPropertyHavePendingTransfers(sPropertyNumber, iTransferType, sTransferNumber) Then
                hasPendingTransfers = True
                Exit Try
            End If
            hasPendingTransfers = False
        Catch ex As Exception
            errHandle(ex)
        Finally
            oTransferFrom = Nothing
            oTransferTo = Nothing
        End Try
    End Function
    Public Function hasPendingTransfersTickets(ByVal sPropertyNumber As String) As Boolean
        Dim iTransferType As Integer
        Dim sTransferNumber As String
        hasPendingTransfersTickets = False
        Dim oTransferFrom As TransferFrom
        Dim oTransferTo As TransferTo
        Try
            oTransferFrom = New TransferFrom
            oTransferTo = New TransferTo
            ' This uses the same order and result rule as hasPendingTransfers.
            If oTransferFrom.doesPropertyHavePendingTransfersTickets(sPropertyNumber, iTransferType, sTransferNumber) Then
                hasPendingTransfersTickets = True
                Exit Try
            End If
            If oTransferTo.doesPropertyHavePendingTransfersTickets(sPropertyNumber, iTransferType, sTransferNumber) Then
                hasPendingTransfersTickets = True
                Exit Try
            End If
            hasPendingTransfersTickets = False
        Catch ex As Exception
            errHandle(ex)
        Finally
            oTransferFrom = Nothing
            oTransferTo = Nothing
        End Try
    End Function
    Public Function hasOpenPayment(ByVal sPropertyId As Integer, ByVal dtEffDate As Date, ByRef sMessage As String, ByVal iTaxYear As Integer) As Boolean
        Dim sData As System.Data.DataTable
        hasOpenPayment = False
        Dim oOverPayment As OverPayment
        Dim oPayment As Payment
        Dim lErrNo As Integer
        Dim sErrDescr As String
        Try
            oPayment = New Payment
            oOverPayment = New OverPayment
            sData = New System.Data.DataTable

            oPayment.PropertyId = sPropertyId
            oPayment.TaxYear = iTaxYear
            If oPayment.GetPaymentsByPropertyIdForTaxYear(sData, dtEffDate, lErrNo, sErrDescr) Then
                For Each dr As System.Data.DataRow In sData.Rows
                    ' Any payment whose mStatus is not V blocks deletion, and the first such row
                    ' ends the search.
                    If Not dr.Item("mStatus").ToString = "V" Then

                        sMessage = "A valid Payment has been found for this Tax Year; These Property cannot be Deleted at this time."
                        hasOpenPayment = True
                        GoTo Exit_Function
                    End If
                Next
                ' The same table is reused for the overpayment lookup, so it is cleared between
                ' the two lookups.
                sData.Clear()
            End If
            If oOverPayment.getOverPaymentsByPropertyIdTaxYear(sPropertyId, sData, dtEffDate, iTaxYear, lErrNo, sErrDescr) Then
                For Each dr As System.Data.DataRow In sData.Rows
                    'Skip checks that have been voided and reconciled; find the ones that are not.
                    If (dr.Item("mOPStatus").ToString = "V") = False Or (CInt(dr.Item("mOPDetailStatus")) = 33105) = False Then

                        ' An overpayment row passes only when mOPStatus is V and mOPDetailStatus
                        ' is 33105 together. Either one alone still blocks deletion.
                        sMessage = "A valid Overpayment has been found for this Tax Year; These Property cannot be Deleted at this time."
                        hasOpenPayment = True
                        GoTo Exit_Function
                    End If
                Next
                sData.Clear()
            End If

        Catch ex As Exception
            errHandle(ex)
        End Try
Exit_Function:
        oPayment = Nothing
        oOverPayment = Nothing
        sData.Clear()
    End Function
    Public Function hasSDATRealARValues(ByVal sPropertyId As Integer, ByVal dtEffDate As Date, ByVal iTaxYear As Integer) As Boolean

        Dim sData As System.Data.DataTable
        hasSDATRealARValues = False
        Dim lErrNo As Integer
        Dim sErrDescr As String
        Dim oSDat_Real_ARValues As SDat_Real_ARValues
        Try
            oSDat_Real_ARValues = New SDat_Real_ARValues
            sData = New System.Data.DataTable
            Dim i As Integer
            For i = 0 To 1
                ' iTaxYear grows by i on each pass, so the passed year N is checked and then N +
                ' 1.
                iTaxYear = iTaxYear + i
                If oSDat_Real_ARValues.getInfo(sPropertyId, iTaxYear, dtEffDate, sData, lErrNo, sErrDescr) Then
                    For Each dr As System.Data.DataRow In sData.Rows
                        ' A row counts when mCurr_TaxBase is positive, or when mCity_Basis plus
                        ' mState_Basis is positive. For example, 0 and 150 count, while 100 and
                        ' -100 do not.
                        If CInt(dr.Item("mCurr_TaxBase")) > 0 Or CInt(dr.Item("mCity_Basis")) + CInt(dr.Item("mState_Basis")) > 0 Then
                            hasSDATRealARValues = True
                            GoTo Exit_Path
                        End If
                    Next
                    sData.Clear()
                End If
            Next
        Catch ex As Exception
            errHandle(ex)
        End Try
Exit_Path:
        oSDat_Real_ARValues = Nothing
    End Function
    Public Function checkOkToDelete() As Boolean
        checkOkToDelete = False
    End Function
    Public Function checkPendingDeleteTable(ByVal iTaxYear As Integer) As Boolean
        'Checks for records found in the PENDINGDELETE table for this property and tax year.
        checkPendingDeleteTable = False
        Dim oData As System.Data.DataTable
        Dim sSQLstring As String
        ' Counts active rows, those with meffstatus A, for this propertyId and tax year whose
        ' mstatus is not 0. propertyId must be loaded before this runs.
        sSQLstring = " select count(*) from T_PENDINGDELETE where mtaxyear = " & iTaxYear & " and meffstatus = 'A' and mpropertyid = " & propertyId & " and mstatus <> " & 0
        oData = goTranConnect.tran.getDataTable("PendingDelete", sSQLstring)
        If CInt(oData.Rows(0).Item(0)) > 0 Then
            checkPendingDeleteTable = True
        End If
    End Function
    Public Function updatePendingDelteTable(ByRef oTranconnect As TranConnect, ByVal iRealPropertyId As Integer, ByVal iTaxYear As Integer, ByVal sUserId As String) As Boolean

        Dim oData As System.Data.DataTable
        updatePendingDelteTable = False
        Dim sSQLstring As String
        Dim lMaxCount As Integer
        Dim oPersist As New Norrenia.MVPTax.MD.PS.Persist
        Dim iErrNo As Integer
        Dim sErrDescr As String
        Try
            'retrieve max mPendingDeleteId from PendingDelete and increment it by one
            sSQLstring = " select max(MPENDINGDELETEID) from T_PendingDelete "
            oData = oTranconnect.tran.getDataTable("PendingDelete", sSQLstring)
            ' On an empty table max returns DBNull, so numbering starts at 1. Otherwise the id is
            ' the current maximum plus one, so 41 gives 42.
            If oData.Rows(0).Item(0) Is System.DBNull.Value Then
                lMaxCount = 1
            Else
                lMaxCount = CInt(oData.Rows(0).Item(0)) + 1
            End If
            Dim sEffStatus As String = "A"
            Dim sObjectType As String = "PM"
            Dim lObjectId As Integer = iRealPropertyId
            Dim iObjectType As Integer = 100
            Dim dtCurrentTime As Date = goOSInfo.getCurrentTimeStamp()
            ' The values are positional with no column list. Their order must match the column
            ' order of T_PendingDelete.
            sSQLstring = " insert into T_PendingDelete values("
            sSQLstring = sSQLstring & lMaxCount & ","
            ' The same timestamp is used for the begin date and the change timestamp.
            sSQLstring = sSQLstring & Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtCurrentTime) & ", "
            sSQLstring = sSQLstring & " TO_DATE('12/31/9999 11:59:59 PM','Mm/dd/YYYY HH:MI:SS AM','NLS_DATE_LANGUAGE = American') , "
            sSQLstring = sSQLstring & iTaxYear & ","
            sSQLstring = sSQLstring & "'" & sEffStatus & "',"
            sSQLstring = sSQLstring & Norrenia.MVPTax.MD.PS.Parser.parseTimeStamp(dtCurrentTime) & ", "
            ' Single quotes in the user id are doubled so the string literal stays closed.
            sSQLstring = sSQLstring & "'" & Replace(sUserId, "'", "''") & "',"
            sSQLstring = sSQLstring & "'" & sObjectType & "',"
            sSQLstring = sSQLstring & lObjectId & ","
            sSQLstring = sSQLstring & iObjectType
            sSQLstring = sSQLstring & ")"
            If Not oTranconnect.tran.execQuery(sSQLstring, iErrNo, sErrDescr) Then Exit Function

            updatePendingDelteTable = True
        Catch ex As Exception
            errHandle(ex)
        End Try

    End Function

    Public Function getTideMark(ByVal lPropertyID As Integer, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        On Error GoTo getTideMarkError
        Dim sData(,) As String
        getTideMark = False
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.tran.getTideMark(lPropertyID, sData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        Return True

getTideMarkError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getTideMark", msOBJECTNAME)

    End Function

    Public Function getPropertiesPendigDelete(ByVal iTaxyear As Integer, ByVal mStatus As Integer, ByVal dtEffDate As Date, ByRef dttable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        On Error GoTo getPropertiesPendigDeleteError
        Dim iEffTaxYear As Integer
        getPropertiesPendigDelete = False
        If goCalendar.effTaxYearByTaxYear(iTaxyear, iEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' An empty result table still returns True; callers test the row count themselves.
        If goTranConnect.tran.getPropertiesPendingDelete(mStatus, dtEffDate, dttable, iEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        Else
            If dttable.Rows.Count > 0 Then

            End If

        End If

        Return True

getPropertiesPendigDeleteError:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPropertiesPendigDelete", msOBJECTNAME)

    End Function
    ''*********************************************************************************************************
    '''   @brief  Retrieve property only information for the PARAM candidates
    ''*********************************************************************************************************
    Public Function getInfoPropertyOnly(ByVal iTaxyear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal sReactivate As String = "") As Boolean

        ' sReactivate is going to be 'D' if Real Property Update Screen is
        ' calling this method and should be empty for all other screens calling this method 
        On Error GoTo getInfoPropertyOnlyErr
        Dim lEffTaxYear As Integer
        Dim sData(,) As String

        getInfoPropertyOnly = False

        If goCalendar.effTaxYearByTaxYear(iTaxyear, lEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        'A deleted property can be reactivated only on the real property update screen.
        If Not goTranConnect.tran.getRealProperty(propertyNumber, lEffTaxYear, dtEffDate, sData, lErrNo, sErrDescr, sReactivate) Then
            Exit Function
        End If
        ' Only the property row, deeded owner and description are loaded. Notes, flags, addresses
        ' and the other children keep their current contents.
        If unPackMe(sData, lErrNo, sErrDescr, False) Then
            unpackForProperty(iTaxyear, sData, lErrNo, sErrDescr)
            getInfoPropertyOnly = True
        End If

        Exit Function

getInfoPropertyOnlyErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getInfoPropertyOnly", msOBJECTNAME)

    End Function
    Public Function getPropertyInfoByPropertyID(ByRef dtTable As System.Data.DataTable, ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        'Gets the general and real property details for a property
        Dim lEffTaxYear As Integer
        Dim sData(,) As String
        On Error GoTo getPropertyInfoByPropertyIDErr

        getPropertyInfoByPropertyID = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        ' The lookup is by propertyNumber and effective tax year. No rows returns False without an
        ' error number.
        If goTranConnect.tran.getPropertyByPropertyIdIntoTable(propertyNumber, lEffTaxYear, sData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        If dtTable.Rows.Count > 0 Then
            Return True
        Else
            Exit Function
        End If

getPropertyInfoByPropertyIDErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, "getPropertyInfoByPropertyID", msOBJECTNAME)

    End Function
    Public Function getDistinctWards(ByVal PropertyType As Integer, ByRef dtTable As System.Data.DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sFuncName As String = "getDistinctWards"
        Dim sData(,) As String
        On Error GoTo getDistinctWardsErr
        getDistinctWards = False

        If goTranConnect.tran.getDistinctWardsInfo(PropertyType, sData, dtTable, lErrNo, sErrDescr) = False Then
            Exit Function
        End If
        ' No rows returns False with no error number set.
        If dtTable.Rows.Count > 0 Then
            Return True
        Else
            Exit Function
        End If

getDistinctWardsErr:
        lErrNo = validateError(moErrorHandler, lErrNo, sErrDescr, sFuncName, msOBJECTNAME)

    End Function

End Class
