' Queries and edits a collection of controller settings through the connection entries each
' controller holds in ConnectSystemCollection. Lookups by outdoor unit number scan controllers in
' collection order, then each controller's connections, and stop at the first entry whose No
' matches, so a later duplicate is never reached. The counting methods count controllers rather
' than connections. GetBmsTypes builds one BmsType per controller through the entity extension,
' and RemoveConnectSetting hands the removal to each controller's own RemoveConnectSetting.
Imports Midarel.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Entity

Namespace Extensions
    Public Module ControllerSettingCollectionExtensions

        ''' <summary>
        ''' 当該配線系統に対するＴＣＣリンクのリンク№を取得します
        ''' </summary>
        ''' <param name="self">取得元とするリモコン設定コレクション</param>
        ''' <param name="outdoorNo">取得を試みる室外機No.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetLantaliaLinkNo(ByVal self As ControllerSettingCollection, ByVal outdoorNo As Integer) As Integer
            ' Returns the LantaliaLinkNo of the first connection whose No equals outdoorNo; 0
            ' comes back when no controller has such a connection, including on an empty
            ' collection.
            For Each controller As ControllerSettingEntity In self
                For Each connect In controller.ConnectSystemCollection
                    If connect.No <> outdoorNo Then
                        Continue For
                    End If
                    Return connect.LantaliaLinkNo
                Next
            Next
            Return 0
        End Function

        ''' <summary>
        ''' 当該配線系統に対するＴＣＣリンク設定を取得します
        ''' </summary>
        ''' <param name="self">取得元とするリモコン設定コレクション</param>
        ''' <param name="outdoorNo">取得を試みる室外機No.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetLantaliaLinkControllerSetting(ByVal self As ControllerSettingCollection, ByVal outdoorNo As Integer) As ControllerSettingEntity
            ' Same scan as GetLantaliaLinkNo, but returns the controller that owns the first
            ' matching connection, or Nothing when none matches.
            For Each controller As ControllerSettingEntity In self
                For Each connect In controller.ConnectSystemCollection
                    If connect.No <> outdoorNo Then
                        Continue For
                    End If
                    Return controller
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' 指定された配線系統上にある空調コントローラの数を取得します
        ''' </summary>
        ''' <param name="self">対象となる空調コントローラコレクション</param>
        ''' <param name="wiringSystem">対象となる配線系統</param>
        ''' <returns><see cref="ControllerSettingEntity"/>の集計値</returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetSettingCountInWiringSystem(ByVal self As ControllerSettingCollection, ByVal wiringSystem As String) As Integer
            Dim result As Integer = 0
            ' A controller counts once if any of its connections has LineName equal to
            ' wiringSystem; Exit For stops at the first hit, so two controllers holding three
            ' matching connections between them give 2, not 3.
            For Each entity As ControllerSettingEntity In self
                For Each c In entity.ConnectSystemCollection
                    If c.LineName <> wiringSystem Then
                        Continue For
                    End If
                    result += 1
                    Exit For
                Next
            Next
            Return result
        End Function

        ''' <summary>
        ''' 何台のコントローラが空調システムと接続しているかを取得します
        ''' </summary>
        ''' <param name="self">対象となる空調コントローラコレクション</param>
        ''' <returns>接続するBMS設定を１つ以上所有するコントローラの数</returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetConnectedCount(ByVal self As ControllerSettingCollection) As Integer
            Dim result As Integer = 0
            For Each entity As ControllerSettingEntity In self
                ' Only controllers with at least one connection are counted; for three controllers
                ' with 2, 0 and 1 connections the result is 2.
                If entity.ConnectSystemCollection.Count <= 0 Then
                    Continue For
                End If
                result += 1
            Next
            Return result
        End Function

        ''' <summary>
        ''' 設定となるＢＭＳを列挙します
        ''' </summary>
        ''' <param name="self">対象とする<see cref="ControllerSettingCollection"></see></param>
        ''' <returns>設定となるＢＭＳを列挙します</returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetBmsTypes(ByVal self As ControllerSettingCollection) As IEnumerable(Of BmsType)
            ' The query is deferred and yields one BmsType per controller in collection order,
            ' duplicates included, so changes made to the collection before enumeration show up in
            ' the result.
            Return From entity In self
                   Select entity.GetBmsType()
        End Function

        ''' <summary>
        ''' 指定された配線系統に接続する室外機の登録を解除します
        ''' </summary>
        ''' <param name="self">対象とするコレクション</param>
        ''' <param name="wiringSystem">対象となる配線系統</param>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub RemoveConnectSetting(ByVal self As ControllerSettingCollection, ByVal wiringSystem As String)
            self.ForEach(
                Sub(c)
                    c.RemoveConnectSetting(wiringSystem)
                End Sub)
        End Sub

    End Module
End Namespace
