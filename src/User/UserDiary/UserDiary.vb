' Writes user operation log rows to the pbUserDaily table and supplies the Chinese text those rows
' carry. WriteDiary builds a parameterized INSERT and fills FunctionName by passing the caller's
' form key through ConvertTitleToFunctionDefines. Action and remark text come in as plain strings,
' which the constants here or ConvertActionEnumToActionDefines can supply. The code reads shared
' state from CurUser and CurDataParam. It also blanks CurUser.UserID while the insert runs and
' restores it afterwards, so anything that reads that field during the call sees an empty value.
Imports ComFun

Namespace User.UserDiary
Public Module UserDiary
    '<机构代码>_<模块代码>_<功能编号>_0_<功能代码>
    '*********************************************************************
    '***************************<系统>*********************************
    '机构代码
    '模块代码0:系统。
    Public Const Fun_Sytem_UserLogin As String = "登录"
    Public Const Fun_Sytem_UserLogout As String = "注销"
    ''' <summary>
    ''' WriteDiary stores a member of this enum as a plain integer in SystemNo through CInt; for
    ''' example, SalesManagement is written as 4. Renumbering or reordering members would change how
    ''' rows already in the table are read.
    ''' </summary>
    Public Enum Enum_SystemList
        System = 0
        SalesTask = 1
        CustomerManagement = 2
        PrepayCardManagement = 3
        SalesManagement = 4
        BillDetailManagement = 5
        BaseDataMaintain = 6
        UserRight = 7
    End Enum
    ''' <summary>
    ''' These are the action texts for login and logout; they sit apart from the per-note actions
    ''' because they concern the session rather than a document.
    ''' </summary>
    Public Const Action_System_Login As String = "登录"
    Public Const Action_System_Logout As String = "注销"

    '***************************<通用>*********************************
    Public Const Action_Note_AddNew As String = "新增"
    Public Const Action_Note_Modify As String = "修改"
    Public Const Action_Note_Delete As String = "删除"
    Public Const Action_Note_View As String = "查看"
    Public Const Action_Note_Check As String = "审核"
    Public Const Action_Note_CopyData As String = "复制单据数据"
    Public Const Action_Note_SetRate As String = "设置资费表"
    Public Const Action_Note_SaveOrderDetail As String = "从数据提取订单明细数据"

    ''' <summary>
    ''' Action_PrepayCard_EndToNextDate is also returned by ConvertTitleToFunctionDefines for
    ''' "M_PrepayCardEndToNextDay", so editing this text changes both the action wording and the
    ''' function name logged for that form.
    ''' </summary>
    Public Const Action_PrepayCard_ImportData As String = "导入预付费卡数据"
    Public Const Action_PrepayCard_EndToNextDate As String = "台帐日期结转"


    ''' <summary>
    ''' These are action texts for list windows: opening, closing, printing, copying, exporting,
    ''' refreshing and the batch operations.
    ''' </summary>
    Public Const Action_ListForm_OpenForm As String = "显示窗口"
    Public Const Action_ListForm_CloseForm As String = "关闭窗口"
    Public Const Action_ListForm_Print As String = "打印"
    Public Const Action_ListForm_Copy As String = "复制"
    Public Const Action_ListForm_ExportData As String = "把列表数据另存为文件"
    Public Const Action_ListForm_RefreshList As String = "刷新列表"
    Public Const Action_ListForm_BatchDelete As String = "批量删除"
    Public Const Action_ListForm_BatchCheck As String = "批量审核"


    ''' <summary>
    ''' These are remark texts for the Remark column. Success and failure are plain words, while the
    ''' variants below carry a label for a note ID.
    ''' </summary>
    Public Const Remark_Success As String = "成功"
    Public Const Remark_Failure As String = "失败"
    ''' <summary>
    ''' These end in a full-width colon so an ID can follow directly; "成功 单据ID：" &amp; "1024" yields
    ''' "成功 单据ID：1024".
    ''' </summary>
    Public Const Remark_SuccessAndNoteID As String = "成功 单据ID："
    Public Const Remark_FailureAndNoteID As String = "失败 单据ID："
    ''' <summary>
    ''' This begins with a space so it can be appended after another remark such as a success text,
    ''' with the status value added after its colon.
    ''' </summary>
    Public Const Remark_AfterCheckStatus As String = " 审核后状态为："

    ''' <summary>
    ''' These are display remarks for when data is shown rather than changed; the ID variant ends in
    ''' a colon for the same appending as above.
    ''' </summary>
    Public Const Remark_DisplaySuccess As String = "数据显示成功"
    Public Const Remark_DisplaySuccessAndNoteID As String = "数据显示成功 单据ID："

    ''' <summary>
    ''' 写入用户登录后的操作日志日志
    ''' </summary>
    Function WriteDiary(ByVal eSystem As Enum_SystemList, _
        ByVal TM As String, ByVal strAction As String, _
        ByVal strRemark As String) As Boolean
        ' Inserts one log row for the current user and returns True or False from ExecuteCommand.
        ' The user ID is saved first because it is blanked before execution and must be put back
        ' in Finally.
        Dim sOldUserID As String = CurUser.UserID
        ' Any exception raised while building the command or running it is caught and not
        ' rethrown. The function's return value then keeps its Boolean default of False, so
        ' callers see failure only through the result.
        Try
            Dim cmd As New SqlClient.SqlCommand
            Dim strSQL As String
            ' OperateTime is filled by the SQL Server function GetDate() rather than by a
            ' parameter. The timestamp therefore comes from the database server's clock, not the
            ' client's.
            strSQL = " Insert Into pbUserDaily(UserNo, SystemNo, FunctionName, " _
                  & "RegisterName, Action, OperateTime, Remark) "
            strSQL += " Values(@UserNo, @SystemNo, @FunctionName, " _
                  & "@RegisterName, @Action, GetDate(), @Remark)"
            cmd.CommandText = strSQL
            cmd.CommandType = CommandType.Text
            ' The row is keyed by CurUser.UserNo. CurUser.UserID, which is temporarily cleared
            ' below, is not written to the table.
            cmd.Parameters.AddWithValue("@UserNo", CurUser.UserNo)
            ' The enum is converted to its integer value, so SystemNo holds 0 to 7 for the members
            ' declared above.
            cmd.Parameters.AddWithValue("@SystemNo", CInt(eSystem))
            ' The form key passed as TM is translated into its Chinese function name. A key not
            ' listed in ConvertTitleToFunctionDefines is stored unchanged.
            cmd.Parameters.AddWithValue("@FunctionName", ConvertTitleToFunctionDefines(TM))
            ' RegisterName is taken from the shared CurDataParam at call time, not from an
            ' argument, so every entry carries whatever SoftRegisterName is current.
            cmd.Parameters.AddWithValue("@RegisterName", CurDataParam.SoftRegisterName)
            cmd.Parameters.AddWithValue("@Action", strAction)
            cmd.Parameters.AddWithValue("@Remark", strRemark)

            ' UserID stays empty only while ExecuteCommand runs. Because the restore is in
            ' Finally, the saved value returns whether the insert succeeds, fails or throws.
            CurUser.UserID = ""

            ' The Boolean from ExecuteCommand becomes this function's result. The second argument
            ' is passed as False for every log write.
            WriteDiary = ModuleCommonFunction.ExecuteCommand(cmd, False)
        Catch ex As Exception

        Finally
            ' This puts back the user ID saved on entry, so code running after WriteDiary sees the
            ' same CurUser.UserID it had before the call.
            CurUser.UserID = sOldUserID
        End Try
    End Function

    ''' <summary>
    ''' Maps an action enum value to its logged text. AddNew, Modify, Delete, View and Check return
    ''' the matching Action_Note constants, and Unknow returns "&lt;无&gt;". Any other value, such as
    ''' an unnamed integer cast to Enum_Action, returns an empty string, which keeps "unknown"
    ''' distinguishable from "unmapped".
    ''' </summary>
    Public Function ConvertActionEnumToActionDefines(ByVal eAction As Enum_Action) As String
        Select Case eAction
            Case Enum_Action.AddNew
                Return Action_Note_AddNew
            Case Enum_Action.Modify
                Return Action_Note_Modify
            Case Enum_Action.Delete
                Return Action_Note_Delete
            Case Enum_Action.View
                Return Action_Note_View
            Case Enum_Action.Check
                Return Action_Note_Check
            Case Enum_Action.Unknow
                Return "<无>"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Translates a form key into the Chinese function name written to the log. Matching is on the
    ''' whole key string, so "M_Bank" gives "开户银行维护", while a differently spelled or cased key falls
    ''' to Case Else. Different keys may share a name: "M_ShortNumberConfirm" and "TM_TelCodePool"
    ''' both return "呼叫中心任务池", so such entries cannot be told apart by FunctionName alone.
    ''' </summary>
    Public Function ConvertTitleToFunctionDefines(ByVal sTM As String) As String
        Select Case sTM
            Case "M_Bank"
                Return "开户银行维护"
            Case "M_TDBuinessKind"
                Return "TD业务类型维护"
            Case "M_Department"
                Return "部门维护"
            Case "M_DeptType"
                Return "部门类别维护"
            Case "M_MobileSalesType"
                Return "业务人员分类"
            Case "M_BusiType"
                Return "业务类别"
            Case "M_Employee"
                Return "职员维护"
            Case "M_AcademicRecords"
                Return "学历维护"
            Case "M_Duty"
                Return "职位维护"
            Case "M_Credential"
                Return "证件名称维护"
            Case "M_ReasonForReceiptFailure"
                Return "收款失败原因维护"
            Case "TM_TeamArea"
                Return "团队区域维护"
            Case "TM_TeamGroup"
                Return "团队组别维护"
            Case "M_MobileComplainType"
                Return "移动投诉类别维护"
            Case "M_MobileConsultingType"
                Return "移动咨询类别维护"
            Case "M_User"
                Return "用户维护"
            Case "M_UserDiary"
                Return "用户日志维护"
            Case "M_Role"
                Return "角色维护"
            Case "M_Continent"
                Return "洲维护"
            Case "M_Country"
                Return "国家维护"
            Case "M_Region"
                Return "地区维护"
            Case "M_City"
                Return "城市维护"
            Case "M_Area"
                Return "行政区维护"
            Case "M_Customer"
                Return "客户维护"
            Case "M_AreaCode"
                Return "电话区号维护"
            Case "M_LocalPrefix"
                Return "市话字头匹配"
            Case "M_MobileGlobalPrefix"
                Return "全球通号码段"
            Case "M_EvaluateGroup"
                Return "评估类别维护"
            Case "M_EvaluateRecordList"
                Return "评估记录单维护列表"
            Case "M_TaskItem"
                Return "呼叫中心项目维护"
            Case "M_MobileConfirmStatus"
                Return "主叫状态维护"
            Case "M_MobileConfirmReason"
                Return "主叫原因维护"
            Case "M_SalesTask"
                Return "营销任务分配单列表"
            Case "M_VisitRecord"
                Return "客户拜访记录列表"
            Case "M_AbnormalRecord"
                Return "异常客户记录列表"
            Case "M_ITCCallingup"
                Return "语音接听记录列表"
            Case "M_CustomerTrasferList"
                Return "客户移交清单列表"
            Case "TM_METelSalesStatistic"
                Return "移动总机约洽情况统计"
            Case "M_TelSalesStatistic"
                Return "约洽情况统计表"
            Case "M_DocSalesStatistic"
                Return "签单情况统计表"
            Case "M_InvoiceType"
                Return "发票类别维护"
            Case "M_MobileGroup"
                Return "短号集群维护"
            Case "M_MobileGroupPrintCachet"
                Return "短号集群图片打印"
            Case "M_MobileGroupOrderList"
                Return "短号订单列表"
            Case "M_HolMobileGroupOrderList"
                Return "欢乐在线订单列表"
            Case "M_MobileGroupOrder_ChangeGroupID"
                Return "短号订单改网权限"
            Case "M_MobileGroupOrder_SplitOrder"
                Return "短号订单分单权限"
            Case "M_MobileGroupOrderBatchSetTime"
                Return "短号批量开通和停用"
            Case "M_MobileGroupOrderDelTelCode"
                Return "短号订单批量删除主叫明细"
            Case "M_MobileGroupApplyOrderBatchSetTime"
                Return "短号彩铃业务申请单批量更新状态"
            Case "M_ReadMobileGroupOrder"
                Return "短号登记申请表"
            Case "M_MobileGroupApplyOrderList"
                Return "移动短号彩铃业务申请单列表"
            Case "M_ColorRingGroup"
                Return "彩铃集群维护"
            Case "M_ColorRingOrderList"
                Return "彩铃订单列表"
            Case "M_ColorRingOrderBatchSetTime"
                Return "彩铃批量开通和停用"
            Case "M_ShortNumberConfirm"
                Return "呼叫中心任务池"
            Case "M_CCTaskSumRpt"
                Return "呼叫中心项目任务统计表"
            Case "TM_VisitRecordForMobileConfirm"
                Return "短号订单确认记录单"
            Case "TM_IsAllowAutoCallOut"
                Return "是否允许自动外呼选项设置"
            Case "TM_TelMonitor"
                Return "语音监听"
            Case "M_MobileTelCodeToOrderList"
                Return "短号订单主叫对应列表"
            Case "M_MobileSumBySalesReport"
                Return "业务员短号业绩汇总表"
            Case "M_MobilePortFolioDetailRpt"
                Return "业务员短号彩铃业绩明细表"
            Case "M_ImportShortNumberConfirm"
                Return "批量导入移动业务确认状态"
            Case "M_ImportBossShortNumber"
                Return "批量导入移动回盘数据"
            Case "M_SendMessage"
                Return "发送短信"
            Case "M_MobileDetailConfirmRpt"
                Return "短号彩铃状态反馈表"
            Case "M_MobileIncreasedSumRpt"
                Return "增线测算表"
            Case "M_MobileGroupIncreasedSumRpt"
                Return "集群增线核算表"
            Case "M_MobileLossRateSumRpt"
                Return "短号彩铃流失率汇总表"
            Case "M_MobileDeptSumRpt"
                Return "各分部入单统计表"
            Case "M_MobileOrderSumRpt"
                Return "订单汇总表"
            Case "M_HolMobileOrderRpt"
                Return "欢乐在线提交数据表"
            Case "M_NoticeSubmitRpt"
                Return "通知类提交数据表"
            Case "M_TDNoticeCountRpt"
                Return "TD通知统计报表"
            Case "M_HolNoticeCountRpt"
                Return "欢乐在线统计报表"
            Case "M_MobileProdMonthlyRpt"
                Return "各产品业绩月报表"
            Case "M_MobileProdDailyRpt"
                Return "各产品业绩日报表"
            Case "M_MobileGroupSalesSuccessRateRpt"
                Return "短号营销成功率"
            Case "M_OPLevel"
                Return "业务级别维护"
            Case "M_OPOrganize"
                Return "业务团队维护"
            Case "M_IDCard"
                Return "身份证号码维护"
            Case "M_WageItem"
                Return "工资项目维护"
            Case "M_WageItemInput"
                Return "工资项目数据录入"
            Case "M_OrderList"
                Return "订单列表"
            Case "M_TelCodeToOrderCardList"
                Return "主叫订单卡号对应列表"
            Case "M_OrderViewCardID"
                Return "订单中查看卡号"
            Case "M_ExportOrderDetail"
                Return "导出订单明细记录"
            Case "M_BusiRate"
                Return "资费记录单列表管理"
            Case "M_FreeGiveRecordList"
                Return "赠送话费记录单列表"
            Case "M_PeriodicBillList"
                Return "帐单列表"
            Case "M_InvoiceList"
                Return "发票单列表"
            Case "M_ReceiptApplyList"
                Return "收款申请单列表"
            Case "M_PreReceiptList"
                Return "预收款单列表"
            Case "M_ReceiptList"
                Return "收款单列表"
            Case "M_ReceiptSpecialList"
                Return "特别收款单列表"
            Case "M_ReceiptFailureList"
                Return "收款失败记录单列表"
            Case "M_ReceiptCheckList"
                Return "收款单审核列表"
            Case "M_InvoiceIOList"
                Return "发票领取/回收记录单列表"
            Case "M_PayableBillList"
                Return "应收帐单查询表"
            Case "M_OrderQtySumReport"
                Return "签单数量统计表"
            Case "M_PeriodicBillSumReport"
                Return "业绩汇总报表"
            Case "M_ReceiptSumBySalesReport"
                Return "业务员收款汇总表"
            Case "M_ReceiptSumReport"
                Return "业务收款汇总表"
            Case "M_ReceiptSumByPeriodReport"
                Return "业务帐期回款总表"
            Case "M_ReceiptSumByReceiversReport"
                Return "收款员欠/收统计表"

            ' Prepaid card forms follow here; two variants are kept apart only by a trailing "2"
            ' or "200" in both the key and the returned name.
            Case "M_PrepayCard"
                Return "预付费卡维护"
            Case "M_BindRecordList"
                Return "预付费卡绑定记录列表"
            Case "M_PrepayCardSupply"
                Return "预付费卡充值记录列表"
            Case "M_PrepayCardToSupply"
                Return "待充值预付费卡计算表"
            Case "M_PrepayCardToSupply2"
                Return "待充值预付费卡计算表2"
            Case "M_PrepayCardSCESchedule"
                Return "预付费卡充值、消费、余额一览表"
            Case "M_PrepayCardDCSReport"
                Return "预付费日话费清单分析"
            Case "M_PrepayCardIllegalConsumeReport"
                Return "非法号码统计表"

            Case "M_DailySumForOrderReport"
                Return "日话费分析表"
            ' The C200 key returns the same report name as the key above with "C200" appended,
            ' keeping the two entries distinct in the log.
            Case "M_DailySumForOrderReportC200"
                Return "日话费分析表C200"
            Case "M_MonthlySumForTelSalesReport"
                Return "日话费汇总分析（新单消费、旧单消费）"

            Case "M_PrepayCardTransfer"
                Return "预付费卡转卡记录列表"
            Case "M_PrepayCardEndToNextDay"
                ' Rather than a literal, this returns the shared constant, so the function name
                ' logged for this form always matches the year-end carry-over action text.
                Return Action_PrepayCard_EndToNextDate
            Case "M_PrepayCardImportData"
                Return "导入数据"
            Case "M_PrepayCardImportData200"
                Return "导入200预付费卡数据"

            ' Download forms follow; each name repeats the number or code from its key (for
            ' example 96877 or HK197) so entries can be matched back to the form.
            Case "M_Down96877Detail"
                Return "下载96877清单"
            Case "M_Down200Detail"
                Return "下载200清单"
            Case "M_Down96168Detail"
                Return "下载96168清单"
            Case "M_DownHK197Detail"
                Return "下载HK197清单"
            Case "M_DownYK197Detail"
                Return "下载YK197清单"
            Case "M_DownGlobalDetail"
                Return "下载综合业务清单"
            Case "M_DownMobileDetail"
                Return "下载移动套餐清单"
            Case "M_Down17969Detail"
                Return "下载17969清单"
            Case "M_CalcRate"
                Return "资费计算"

            ' Mobile exchange forms follow. Some keys here start with "M_" and others with "TM_",
            ' and both prefixes are matched the same way.
            Case "M_MobileExchangeGroup"
                Return "移动总机维护"
            Case "M_MobileExchangeOrderList"
                Return "移动总机订单列表"
            Case "M_SalesTaskForMobileExchange"
                Return "移动总机营销任务池"
            Case "M_VisitRecordForMobileExchangeList"
                Return "移动总机客户拜访记录单"
            Case "M_CustomerForMETrasferList"
                Return "移动客户移交清单列表"
            Case "TM_MEBillReceiptList"
                Return "移动总机帐单收款列表"
            Case "TM_ImportMECallBill"
                Return "导入移动总机话费清单"

            ' Enterprise card and order deadline maintenance follow; these are single maintenance
            ' forms with no list or report variant.
            Case "M_EntCard"
                Return "企业名片维护"
            Case "M_MobileGroupDeadline"
                Return "截单日期维护"

                '收款
            Case "TM_PreReceiptSummaryReport"
                Return "核销预收款汇总表"
            Case "TM_PreReceiptReport"
                Return "预收款报表"
            Case "TM_BuinessCallOpenedConsumedReport"
                Return "商务电话开通消费报表"
            Case "TM_UnReceiptReport"
                Return "未回款报表"
            Case "TM_CommissionReceipt"
                Return "移动总机托收申请管理"
            Case "TM_RebackReceiptReport"
                Return "退款报表"

                '总机
            Case "TM_DayStreamReport"
                Return "月流量报表"
            Case "TM_TotalStreamReport"
                Return "总机网预存余额报表"
            Case "TM_MobileExchangeSearchReport"
                Return "总机查询报表"
            Case "TM_MobileExchangeSalaryDetail"
                Return "总机工资明细报表"

                '呼叫中心
            Case "TM_MobileOnlineSumRpt"
                Return "集群代码在网线数报表"
            Case "TM_TelCodeConfirmReport"
                Return "呼叫中心确认统计报表"
            Case "TM_CallCenterMonthReprot"
                Return "呼叫中心月份累计报表"
            Case "TM_RestReport"
                Return "休息情况报表"
            Case "TM_MaskTelCode"
                Return "屏蔽主叫号码"
            Case "TM_TransferStatistic"
                Return "移动总机移交情况统计报表"
            Case "TM_CallCenterQuery"
                Return "呼叫中心数据查询"
            Case "TM_DocSalesAlter"
                Return "跟单员修改"
            Case "TM_TelCodePool"
                Return "呼叫中心任务池"
            ' Other keys under this heading share a name with earlier cases; this one and the
            ' query cases return names used nowhere else in the function.
            Case "TM_TelOnline"
                Return "在线号码"

                'TD业务
            Case "TM_OrderToPreReceipt"
                Return "订单预收款金额对比"
            Case "TM_TDOrderList"
                Return "TD业务管理"
            Case "M_SalesTaskForTDFixedTelList"
                Return "TD固话营销任务池"
            Case "TM_TDNumberManager"
                Return "TD号码管理"
            Case "TM_MobileExchangeCardManager"
                Return "总机卡号管理"
            Case "TM_YXTOrderList"
                Return "YXT订单管理"
            Case "TM_YXTSalesTask"
                Return "YXT营销任务"
            Case "TM_TDAccountToTrial"
                Return "TD订单帐号送审"
            Case "TM_TDOrderReciprocal"
                Return "TD订单数据回访"
            Case "TM_TDCollection"
                Return "TD收款维护"
            Case "TM_GSMManager"
                Return "全球通号码维护"
                '呼叫中心
            Case "TM_CallCenterQueryResult"
                Return "呼叫结果查询"
                'YXT报表
            Case "TM_YXTDaySalesDetailReport"
                Return "日营销员明细报表"
            Case "TM_YXTTimelyStatisticsRpt"
                Return "YXT系统即时统计报表"
            Case "TM_YXTMonthStaticsRpt"
                Return "YXT业绩月报"
            Case "TM_YXTGroupDayOrder"
                Return "YXT小组排名日报表"
            Case "TM_TDSubmitStatics"
                Return "TD累计交单明细表"
            Case "TM_TDGlobalCostAvgRpt"
                Return "TD全球通代付成本分摊表"
            Case "TM_BuinessTypeDarRpt"
                Return "业务类别日报表"
            Case "TM_BuinessOpenDetailRpt"
                Return "业务类别开通日报表"
            Case "TM_YXTMonthOpenDetailRpt"
                Return "医讯通开通明细报表"
            Case "TM_YXTLostRpt"
                Return "医讯通流失报表"
            Case "M_CustomerForTDTrasferList"
                Return "TD固话移交清单列表"
            Case "TM_TDBillManager"
                Return "TD账单管理"
            Case "TM_TDPayAccountRpt"
                Return "TD恒远代付帐务报表"
            Case "TM_TDleaflettingRpt"
                Return "TD派单明细表"
            Case "TM_TDBusinessSalesRpt"
                Return "TD商务部销售报表"
            ' An unmatched key is returned as is, so the log still records which form was used,
            ' just in its raw key form rather than the Chinese name.
            Case Else
                Return sTM
        End Select
    End Function
End Module
End Namespace
