' Declares the enumerations the data layer shares: the kinds of record an attachment can belong
' to, document kinds, file-size units and storage location kinds.
Imports _dorvirio.Attachment.DAL.FileLocations
Imports Microsoft.ApplicationBlocks.Data
Imports Newtonsoft.Json

Namespace DAL

    Public Enum SourceType
        Booking = 0
        Docket = 1

        [Operator] = 2
        Machine = 3

        Attachment = 4

        [Nothing] = 5

        Supplier = 6
        Customer = 7
        Asset = 8

        Portfolio = 9

        TruckJob = 10
        SiteAddress = 11

        SupplierMachineConfig = 12

        PMSchedule = 13
        Quote = 14
        SupplierEquipment = 15
        CraneQuote = 16
        ProjectQuote = 17
        TruckQuote = 18
        Invoice = 19
        Script = 20
    End Enum

    ''' <summary>
    ''' Values are set explicitly and are not contiguous: the numbering jumps from 6 to 10 and then
    ''' to 999, so no code can step through these members by consecutive integers.
    ''' </summary>
    Public Enum DocumentType
        WebDocket = 1
        Invoice = 2
        Prestart = 3
        Compliance = 4
        SubcontractorInvoice = 5
        Script = 6
        SWMS = 10


        NA = 999
    End Enum
    ''' <summary>
    ''' With no explicit values, KB through TB take 0 to 3 in ascending size order.
    ''' </summary>
    Public Enum FileSizeType

        KB
        MB
        GB
        TB

    End Enum


End Namespace

Namespace DAL.FileLocations

    Public Enum FileLocationTypes
        SharedServerFolder
        Sharepoint
        SOLMETIAStorage

    End Enum
End Namespace
