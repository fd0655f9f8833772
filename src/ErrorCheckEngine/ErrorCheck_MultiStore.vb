Option Explicit On
Option Strict On

Imports ASPEN_Utils
Imports ASPEN_Utils.ASPEN_Globals
Imports ASPEN_Utils.DBHelper
Imports ASPEN_Utils.ASPEN_Util

Module ErrorCheck_MultiStore
    ''' <summary>
    ''' Runs two independent tests on each vFiler: a negative RootStorageUnitID (Error) and no
    ''' allowed protocols (Error). One vFiler can produce both rows, keyed by vFilerID.
    ''' </summary>
    Friend Sub Check_MultiStore()
        Dim strHostname As String
        Dim strDescription As String
        Dim strErrObjType As String
        Dim multistoreRow As FilerDataSet.MultiStoreRow

        For Each multistoreRow In FilerDS.MultiStore
            strHostname = GetHostnamebyFilerID(CStr(multistoreRow.FilerID))
            strErrObjType = "MultiStore"

            ' The name match is exact, so only a vFiler named exactly vfiler0 is exempt. A
            ' RootStorageUnitID of 0 or more passes.
            If multistoreRow.RootStorageUnitID < 0 AndAlso multistoreRow.Name <> "vfiler0" Then
                strDescription = "vFiler " & multistoreRow.Name & " does not have a root storage unit (flexvol) defined"
                Call ErrDS.List.AddListRow(CStr(multistoreRow.vFilerID), _
                                                        strDescription, _
                                                        strHostname, _
                                                        strErrObjType, _
                                                        multistoreRow.Name, _
                                                        "Error")
            End If

            ' Any one true flag among CIFS, FTP, HTTP, iSCSI, NFS and RSH passes. Unlike the root
            ' test above, vfiler0 is not exempt here.
            If Not multistoreRow.protoCIFS AndAlso _
                    Not multistoreRow.protoFTP AndAlso _
                    Not multistoreRow.protoHTTP AndAlso _
                    Not multistoreRow.protoiSCSI AndAlso _
                    Not multistoreRow.protoNFS AndAlso _
                    Not multistoreRow.protoRSH Then

                    strDescription = "vFiler " & multistoreRow.Name & " does not have any allowed protocols"
                    Call ErrDS.List.AddListRow(CStr(multistoreRow.vFilerID), _
                                                        strDescription, _
                                                        strHostname, _
                                                        strErrObjType, _
                                                        multistoreRow.Name, _
                                                        "Error")
            End If
        Next
    End Sub

End Module
