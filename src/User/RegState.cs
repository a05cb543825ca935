/*
 * Keeps one shared registration status for the process and decides whether the installed
 * registration, and optionally a client machine, is allowed. GetVerifyResult() reuses a successful
 * result for the rest of the clock hour, while GetVerifyResult(mac) verifies on every call and
 * then checks the client count. VerifyReg reads lockRegInfo through GetAllRegInfo, which is
 * filtered by systemID and orgName, so callers set those fields before verifying. It builds a
 * RegInfo from the first row and leaves the final verdict to RegFacade.VerifyReg. The verdict and
 * the reginfo message are overwritten by each step, and callers read reginfo after the call
 * returns.
 */
using System;
using System.Data;
using System.Collections.Generic;
using SmartFrame.DAL;
using SmartFrame.Common.Log;
using SysReg;


namespace User
{
    internal class RegState
    {
        /// <summary>
        /// Lock object used only while the single instance is being created.
        /// </summary>
        private static object syncObj = new object();
        private static RegState regState = null;
        /// <summary>
        /// Hour stamp in yyyyMMddHH form: calls at 14:05 and 14:55 on the same day give equal
        /// stamps, and a call at 15:00 gives a different one, which starts a new verification.
        /// </summary>
        private string lastVerifytime;
        /// <summary>
        /// Set by VerifyReg; VerifyClientCount reads ClientCount from its first row, so VerifyReg
        /// must run first.
        /// </summary>
        private DataTable reginfoDt;
        internal string reginfo = "";

        private bool verifyed = false;
        /// <summary>
        /// Filter value for GetAllRegInfo; an empty string leaves this column out of the query.
        /// </summary>
        internal string systemID = null;
        internal string orgName = null;

        /// <summary>
        /// The stamp starts at the current hour, so the first GetVerifyResult() goes through the
        /// not-yet-verified branch and runs VerifyReg.
        /// </summary>
        private RegState()
        {
            lastVerifytime = DateTime.Now.ToString("yyyyMMddHH");
        }

        public static RegState Instance
        {
            get
            {
                // Double check: the outer test skips the lock once the instance exists, and the
                // inner test stops a second thread that passed the outer test from creating
                // another one.
                if (regState == null)
                {
                    lock (syncObj)
                    {
                        if (regState == null)
                        {
                            regState = new RegState();
                        }
                    }
                }

                return regState;
            }
        }

        /// <summary>
        /// Within the same hour a success is reused and a failure is retried on each call; when the
        /// hour changes, verification always runs again.
        /// </summary>
        internal bool GetVerifyResult()
        {
            //若已经验证过，则隔小时再次验证
            if (lastVerifytime == DateTime.Now.ToString("yyyyMMddHH"))
            {
                if (!verifyed)
                    VerifyReg();
            }
            else
            {
                lastVerifytime = DateTime.Now.ToString("yyyyMMddHH");
                VerifyReg();
            }

            return verifyed;
        }

        internal bool GetVerifyResult(string mac)
        {
            VerifyReg();//每次都需要验证
            if (verifyed)
            {
                // Runs only when registration passed, and it can still turn the result to false.
                VerifyClientCount(mac);//验证数量
            }
            return verifyed;
        }

        /// <summary>
        /// Traced with ClientCount 5: six stored MACs fail for any caller; five stored MACs pass a
        /// known MAC and fail a new one; four stored MACs record a new MAC and pass it.
        /// </summary>
        private void VerifyClientCount(string mac)
        {
            DataTable dt = GetRegMacs();
            //根据Mac验证注册信息，若合法即返回true，否则继续比较客户端数量
            int locationClientCount = int.Parse(reginfoDt.Rows[0]["ClientCount"].ToString());
            int exsitClientCount = dt.Rows.Count;
            // Doubling single quotes keeps the MAC inside the filter's string literal; a null MAC
            // is matched as an empty string.
            dt.DefaultView.RowFilter = string.Format("Mac = '{0}'", (mac ?? "").Replace("'", "''"));

            if (locationClientCount < exsitClientCount)//注册的客户端数量小于实际客户端数量
            {
                verifyed = false;
                reginfo = "访问系统的计算机数量已经超过了注册数量，请联系开发商重新注册或重置注册信息";
            }
            else
            {
                // A known MAC passes even when the table is exactly full.
                if (dt.DefaultView.Count > 0)//已经存在的Mac
                    return;

                if (exsitClientCount == locationClientCount)//不存在的Mac
                {
                    verifyed = false;
                    reginfo = "访问系统的计算机数量已经超过了注册数量，请联系开发商重新注册或重置注册信息";
                }
                else
                {
                    // SaveMacInfo throws on a database error, and that exception leaves
                    // GetVerifyResult(mac).
                    SaveMacInfo(mac);//直接保存
                }
            }
        }


        /// <summary>
        /// 获得已经注册过的客户端Mac地址表
        /// </summary>
        /// <returns></returns>
        private DataTable GetRegMacs()
        {
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            listParam.Add(new SmartDbParameter("1", DbType.String, "1"));//替代where后的谓词，永远为真
            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "RegMacs", listParam);
            DataTable dt = null;

            try
            {
                dt = new DatabaseFacade().GetDataTable(commandBuilder);
            }
            catch (Exception ex)
            {
                LoggerFactory.GetInstance().WriteException(ex);
                // dt stays null after this failure, and the message is set for callers.
                reginfo = "读取客户端Mac登记信息发生异常，详细信息请查看系统日志";
            }

            return dt;
        }

        private void SaveMacInfo(string mac)
        {
            List<SmartDbParameter> insertParamList = new List<SmartDbParameter>();
            insertParamList.Add(new SmartDbParameter("Mac", DbType.String, mac));
            // SystemID is always written as the constant "0".
            insertParamList.Add(new SmartDbParameter("SystemID", DbType.String, "0"));
            insertParamList.Add(new SmartDbParameter("RegDt", DbType.DateTime, DateTime.Now));

            IDbCommandBuilder insertCommandBuilder = DbCommandBuilderFactory.GetInsertDbCommandBuilder("RegMacs", insertParamList);

            try
            {
                new DatabaseFacade().ExecuteNonQuery(insertCommandBuilder);
            }
            catch (Exception ex)
            {
                LoggerFactory.GetInstance().WriteException(ex);
                // The original exception is logged, and only a generic message reaches the caller.
                throw new Exception("保存客户端Mac信息失败！");
            }
        }


        private void VerifyReg()
        {
            //从数据库中获得注册信息
            reginfoDt = GetAllRegInfo();
            // A null table means the query failed; the message GetAllRegInfo set is replaced here
            // by the no-registration text.
            if (reginfoDt == null || reginfoDt.Rows.Count == 0)
            {
                reginfo = "没有注册信息请联系开发商进行注册。" +
                    "开发商：示例软件有限公司，电话：400-000-0000，网址： www.vendor.example";
                verifyed = false;
            }
            else
            {
                // Only the first row is used, even when the filters match several.
                DataRow row = reginfoDt.Rows[0];
                RegInfo regInfoModel = new RegInfo(row["ConsumerName"].ToString(),
                    int.Parse(row["SystemId"].ToString()),          //systemid
                    Convert.ToDateTime(row["EndDt"].ToString()),            //注册有效时间
                    int.Parse(row["clientCount"].ToString()),               //客户端数量
                    row["Funcode"].ToString(),              //功能码
                    row["regCode"].ToString(),                  //注册码
                    int.Parse(row["LockId"].ToString()));               //锁Id

                DateTime endDt = Convert.ToDateTime(row["EndDt"].ToString());
                TimeSpan span = endDt - DateTime.Now;
                // TimeSpan.Days truncates toward zero: 14.9 days left gives 14, and a past end
                // date gives a negative count.
                int days = span.Days;

                reginfo = "系统注册用户为：" + row["ConsumerName"].ToString();
                // The expiry warning is added below 15 days, which includes already expired
                // registrations.
                if (days < 15)
                {
                    reginfo += string.Format("  注册至：{0}，距注册期限还剩{1}天，请联系开发商进行注册。电话：400-000-0000，网址： www.vendor.example", endDt.ToString("yyyy-MM-dd"), days);
                }

                try
                {
                    // When RegFacade returns false, reginfo keeps the consumer text set above;
                    // only an exception replaces it.
                    verifyed = RegFacade.VerifyReg(regInfoModel);
                }
                catch (Exception ex)
                {
                    reginfo = "注册验证失败，详细信息：" + ex.Message;
                    verifyed = false;
                }
            }

        }

        /// <summary>
        /// 通过按照systemId或者ConsumerName查询为空，则查询所有注册信息
        /// </summary>
        /// <returns></returns>
        internal DataTable GetAllRegInfo()
        {
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            // Each non-empty filter becomes an equality parameter; when both are empty, the
            // constant predicate is used instead.
            if (systemID != "")
            {
                listParam.Add(new SmartDbParameter("systemID", DbType.String, systemID));
            }
            if (orgName != "")
            {
                listParam.Add(new SmartDbParameter("ConsumerName", DbType.String, orgName));
            }
            if (listParam.Count == 0)
            {
                listParam.Add(new SmartDbParameter("1", DbType.String, "1"));
            }
            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "lockRegInfo", listParam);
            DataTable regInfoDt = null;
            try
            {
                regInfoDt = new DatabaseFacade().GetDataTable(commandBuilder);
            }
            catch (Exception)
            {
                // The exception is not logged here, and null is returned.
                reginfo = "读取注册信息时发生异常，详细信息请查看系统日志";
            }
            return regInfoDt;
        }
    }
}
