/*
 * Implements ICurrentUser as a MarshalByRefObject, so callers in another application domain work
 * through a proxy. Each method builds SmartDbParameter lists, turns them into select, insert,
 * delete or stored-procedure builders through DbCommandBuilderFactory, and runs them on a new
 * DatabaseFacade. The queries return departments, duties, roles, users, organizations, a user's
 * menus and permissions, and task lists. The write methods replace lockRegInfo rows or clear
 * RegMacs. Registration checks are passed to the RegState singleton, so the filter values set by
 * the four-argument VerifyReg stay in place for later calls, including GetRegInfo.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Common.Interface;
using SmartFrame.DAL;
using SmartFrame.Common.Log;

namespace User
{
    public class User : MarshalByRefObject, ICurrentUser
    {

        #region ICurrentUser 成员

        /// <summary>
        /// Per-object logger used only by GetCurrentOrganization; the other methods ask
        /// LoggerFactory directly.
        /// </summary>
        ILogger _logger = LoggerFactory.GetInstance();

        /// <summary>
        /// The second GetDataTable argument names the returned table, here basDept.
        /// </summary>
        public DataTable GetDeptDt(string orgID)
        {
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            listParam.Add(new SmartDbParameter("OrgID", DbType.String, orgID));

            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "basDept", listParam);
            DataTable dt = new DatabaseFacade().GetDataTable(commandBuilder, "basDept");

            return dt;
        }

        public DataTable GetDutyDt(string orgID)
        {
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            listParam.Add(new SmartDbParameter("ORgid", DbType.String, orgID));

            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "JOB", listParam);
            DataTable dt = new DatabaseFacade().GetDataTable(commandBuilder, "JOB");

            return dt;
        }

        public DataTable GetRoleDt(string orgID)
        {
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            listParam.Add(new SmartDbParameter("ORgid", DbType.String, orgID));//只属于当前组织机构下的角色

            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "BASROLE", listParam);
            DataTable dt = new DatabaseFacade().GetDataTable(commandBuilder, "BASROLE");

            return dt;
        }

        /// <summary>
        /// Returns departments first (basDept, filtered by OrgID) and users second (basuser,
        /// filtered by OrganizationID), so tables can be read by position or by name.
        /// </summary>
        public DataSet GetDeptAndUsers(string orgID)
        {
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            listParam.Add(new SmartDbParameter("OrgID", DbType.String, orgID));

            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "basDept", listParam);
            DataTable dcDt = new DatabaseFacade().GetDataTable(commandBuilder, "basDept");

            listParam = new List<SmartDbParameter>();
            listParam.Add(new SmartDbParameter("OrganizationID", DbType.String, orgID));//只属于当前组织机构下的人员
            commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "basuser", listParam);
            DataTable userDt = new DatabaseFacade().GetDataTable(commandBuilder, "basuser");

            DataSet ds = new DataSet();
            ds.Tables.Add(dcDt);
            ds.Tables.Add(userDt);

            return ds;
        }

        /// <summary>
        /// Looks the organization up by code first and falls back to name, e.g. an input that
        /// matches no ORGANIZATIONNO is queried as ORGANIZATIONNAME; when neither matches, the
        /// returned table is empty.
        /// </summary>
        public DataTable GetCurrentOrganization(string orgIDOrOrgName)
        {
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            listParam.Add(new SmartDbParameter("ORGANIZATIONNO", DbType.String, orgIDOrOrgName));

            try
            {
                IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "BASORGANIZATION", listParam);
                DataTable dt = new DatabaseFacade().GetDataTable(commandBuilder, "BASORGANIZATION");

                //根据组织机构编码查找
                if (dt.Rows.Count == 0)
                {
                    // Clearing the list leaves only the name parameter for the second query.
                    listParam.Clear();
                    listParam.Add(new SmartDbParameter("ORGANIZATIONNAME", DbType.String, orgIDOrOrgName));
                    //根据组织机构名称查找
                    commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "BASORGANIZATION", listParam);
                    dt = new DatabaseFacade().GetDataTable(commandBuilder, "BASORGANIZATION");
                }

                return dt;
            }
            catch (Exception ex)
            {
                _logger.WriteException(ex);
                // The original exception is logged and not attached to the one that is thrown.
                throw new Exception("获得组织机构信息出现异常");
            }
        }

        /// <summary>
        /// baseUser, basMenu, basFuns
        /// </summary>
        /// <param name="loginName"></param>
        /// <param name="orgID"></param>
        /// <returns>dataset系列的基本用户信息，menu系列的选单项目，以及fun系列的选单中元素的操作权限</returns>
        public DataSet GetUser(string loginName, string orgID)
        {
            // Table order is BasUser, then BasMenu, BasFuns and LsUserPara only when a user was
            // found; an unknown login gives a set with one empty table.
            DataSet returnDs = new DataSet();

            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            listParam.Add(new SmartDbParameter("useralias", DbType.String, loginName));
            listParam.Add(new SmartDbParameter("OrganizationID", DbType.String, orgID));
            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "BasUser", listParam);

            DataTable baseUserDt = new DatabaseFacade().GetDataTable(commandBuilder, "BasUser");
            returnDs.Tables.Add(baseUserDt);
            if (returnDs.Tables[0].Rows.Count > 0)
            {
                // Only the first matching user's UserID is used for the later queries.
                string userId = returnDs.Tables[0].Rows[0]["UserID"].ToString();

                Dictionary<string, string> paramList = new Dictionary<string, string>();
                paramList.Add("UserID", userId);

                // Both stored procedures receive UserID as a string parameter built by
                // BuildDbCommand.
                DataTable basMenuDt = new DatabaseFacade().GetDataTable(BuildDbCommand("GetMenusByUserID", paramList), "BasMenu");
                returnDs.Tables.Add(basMenuDt);
                DataTable basFunsDt = new DatabaseFacade().GetDataTable(BuildDbCommand("GetFunsByUserID", paramList), "BasFuns");
                returnDs.Tables.Add(basFunsDt);

                returnDs.Tables.Add(GetUserParam(userId));
            }

            return returnDs;
        }

        /// <summary>
        /// 获得参数
        /// </summary>
        /// <param name="userId"></param>
        /// <returns></returns>
        private DataTable GetUserParam(string userId)
        {
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            // userid is sent as Int32, so the UserID text must parse as an integer or int.Parse
            // throws FormatException to the caller.
            listParam.Add(new SmartDbParameter("userid", DbType.Int32, int.Parse(userId)));
            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetSelectDbCommandBuilder(null, "LsUserPara", listParam);
            DataTable UserParamDt = new DatabaseFacade().GetDataTable(commandBuilder, "LsUserPara");

            return UserParamDt;
        }

        /// <summary>
        /// 构建DbCommand对象
        /// </summary>
        /// <param name="spName">储存过程名</param>
        /// <param name="paramList">将参数转换为Dictionary<string, string>类型</param>
        /// <returns></returns>
        private IDbCommandBuilder BuildDbCommand(string spName, Dictionary<string, string> paramList)
        {
            // Each dictionary key becomes the parameter name and its value a string parameter, in
            // the dictionary's enumeration order.
            List<SmartDbParameter> listParam = new List<SmartDbParameter>();
            foreach (string param in paramList.Keys)
            {
                listParam.Add(new SmartDbParameter(param, DbType.String, paramList[param]));
            }

            IDbCommandBuilder dc = DbCommandBuilderFactory.GetStoredPrucedureDbCommandBuilder(spName, listParam);
            return dc;
        }

        public DataSet GetTaskList(string userId)
        {
            Dictionary<string, string> param = new Dictionary<string, string>();
            param.Add("userid", userId);
            List<string> tableNames = new List<string>();
            // Names the single table in the returned DataSet WorkList.
            tableNames.Add("WorkList");
            try
            {
                return new DatabaseFacade().GetDataSet(BuildDbCommand("_WFWorkItem_GetMyFlowList", param), tableNames);
            }
            catch (Exception ex)
            {
                LoggerFactory.GetInstance().WriteException(ex);
                throw new Exception("获得任务列表时出现异常，详细信息请查看系统日志。");
            }
        }

        public void SaveRegInfo(DataSet ds)
        {
            // Only the first row of the first table supplies the systemid and ConsumerName that
            // select the rows to delete.
            string systemId = ds.Tables[0].Rows[0]["systemid"].ToString();
            string consumerName = ds.Tables[0].Rows[0]["ConsumerName"].ToString();

            List<SmartDbParameter> deteteParamList = new List<SmartDbParameter>();
            deteteParamList.Add(new SmartDbParameter("systemid", DbType.String, systemId));
            deteteParamList.Add(new SmartDbParameter("ConsumerName", DbType.String, consumerName));

            List<IDbCommandBuilder> commandBuilderList = new List<IDbCommandBuilder>();

            IDbCommandBuilder commandBuilder = DbCommandBuilderFactory.GetDeleteDbCommandBuilder("lockRegInfo", deteteParamList);
            commandBuilderList.Add(commandBuilder);

            try
            {
                // The delete builder is handed to Update together with ds.
                new DatabaseFacade().Update(ds, commandBuilderList, true);
            }
            catch (Exception ex)
            {
                LoggerFactory.GetInstance().WriteException(ex);
                throw new ApplicationException("保存失败！");
            }
        }

        /// <summary>
        /// Builds a delete and then an insert for lockRegInfo and runs them in that list order. A
        /// missing dictionary key, or an EndDT or ClientCount that does not convert, throws before
        /// any database call.
        /// </summary>
        public void SaveRegInfo(Dictionary<string, string> reginfoDict)
        {
            List<SmartDbParameter> deteteParamList = new List<SmartDbParameter>();
            // systemid is typed Int32 but passed as the dictionary's string value.
            deteteParamList.Add(new SmartDbParameter("systemid", DbType.Int32, reginfoDict["systemid"]));
            deteteParamList.Add(new SmartDbParameter("ConsumerName", DbType.String, reginfoDict["ConsumerName"]));
            deteteParamList.Add(new SmartDbParameter("1", DbType.String, "1"));//替代where后的谓词，永远为真

            IDbCommandBuilder deleteCommandBuilder = DbCommandBuilderFactory.GetDeleteDbCommandBuilder("lockRegInfo", deteteParamList);

            List<SmartDbParameter> insertParamList = new List<SmartDbParameter>();
            insertParamList.Add(new SmartDbParameter("systemid", DbType.Int32, reginfoDict["systemid"]));
            insertParamList.Add(new SmartDbParameter("Funcode", DbType.String, reginfoDict["FunCode"]));
            insertParamList.Add(new SmartDbParameter("RegCode", DbType.String, reginfoDict["RegCode"]));
            insertParamList.Add(new SmartDbParameter("ConsumerName", DbType.String, reginfoDict["ConsumerName"]));
            insertParamList.Add(new SmartDbParameter("EndDt", DbType.DateTime, Convert.ToDateTime(reginfoDict["EndDT"])));
            insertParamList.Add(new SmartDbParameter("clientCount", DbType.Int32, int.Parse(reginfoDict["ClientCount"])));
            // LockId is stored as a string here, while RegState reads it back with int.Parse.
            insertParamList.Add(new SmartDbParameter("lockid", DbType.String, reginfoDict["LockId"]));

            IDbCommandBuilder insertCommandBuilder = DbCommandBuilderFactory.GetInsertDbCommandBuilder("lockRegInfo", insertParamList);

            List<IDbCommandBuilder> commandBuilderList = new List<IDbCommandBuilder>();
            commandBuilderList.Add(deleteCommandBuilder);
            commandBuilderList.Add(insertCommandBuilder);

            try
            {
                new DatabaseFacade().ExecuteNonQuery(commandBuilderList);
            }
            catch (Exception ex)
            {
                LoggerFactory.GetInstance().WriteException(ex);
                throw new ApplicationException("保存失败！");
            }
        }

        /// <summary>
        /// Removes every recorded MAC, so later GetVerifyResult(mac) calls record machines again up
        /// to ClientCount.
        /// </summary>
        public void ReSetRegMacs()
        {
            List<SmartDbParameter> deteteParamList = new List<SmartDbParameter>();
            deteteParamList.Add(new SmartDbParameter("1", DbType.String, "1"));//替代where后的谓词，永远为真

            IDbCommandBuilder deleteCommandBuilder = DbCommandBuilderFactory.GetDeleteDbCommandBuilder("RegMacs", deteteParamList);

            try
            {
                new DatabaseFacade().ExecuteNonQuery(deleteCommandBuilder);
            }
            catch (Exception ex)
            {
                LoggerFactory.GetInstance().WriteException(ex);
                throw new Exception("重置注册信息时发生异常，详细信息请查看系统日志！");
            }
        }

        /// <summary>
        /// Uses the hourly cached result, so a success earlier in the same hour returns without
        /// querying the database.
        /// </summary>
        public bool VerifyReg(out string reginfo)
        {
            bool verifyResult = RegState.Instance.GetVerifyResult();
            reginfo = RegState.Instance.reginfo;
            return verifyResult;
        }

        public bool VerifyReg(string mac, string orgName, string systemId, out string reginfo)
        {
            // These assignments change the shared instance and remain in effect for later
            // parameterless verification and GetRegInfo.
            RegState.Instance.orgName = orgName;
            RegState.Instance.systemID = systemId;
            bool verifyResult = RegState.Instance.GetVerifyResult(mac);
            reginfo = RegState.Instance.reginfo;
            return verifyResult;
        }

        public DataTable GetRegInfo()
        {

            // Filters with whatever systemID and orgName were last set on RegState.
            return RegState.Instance.GetAllRegInfo();
        }

        #endregion
    }
}
