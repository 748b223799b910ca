' Nests three enumerations in the partial DocketExtended class. They hold no logic, and only
' DocketSourceTypes fixes its numeric values explicitly.
Option Explicit On
Option Strict On

Imports Braletix.Library.Network
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    Partial Public Class DocketExtended

        Public Enum DocketSourceTypes
            FromBooking = 0
            FromTransportation = 1
            NA = 100
        End Enum

        ''' <summary>
        ''' Members take implicit values 0 to 18 in declaration order, so inserting or reordering a
        ''' tag changes the number behind every later tag.
        ''' </summary>
        Public Enum DocketItemTags
            DUMPSITENAME
            UNIT
            MATERIALNAME
            JOBDATE
            JOBADDRESS
            DOCKETNUMBER
            INTERNALJOBNUMBER
            SITEADDRESS
            SITENAME
            WORK_ORDER
            MACHINENAME
            WORKDESCRIPTION
            ASSETID
            MACHINEABBREVIATION
            STARTTIME
            FINISHTIME
            ATTACHMENTWITHNAME
            ATTACHMENT
            FUELLEVY
        End Enum

        Public Enum DataType
            Daily
            Weekly
            Monthly
            All
            AllCombined
            Booking
        End Enum

    End Class


End Namespace
