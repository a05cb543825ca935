/*
 * Holds one account row from the USERS table, along with the queries that read, save and delete
 * such rows through a DataBaseTool. Roles are a bitmask: each Role value is a single bit, and
 * UserRoles stores their OR. Both the C# helpers and the SQL filters test membership with the same
 * (mask | flag) == mask check. Login, GetAllUsers and GetUsers map each result row into User
 * fields and join the series name from SERIES, while GetAsynUsers returns a DataSet of display
 * columns instead. SaveUser inserts or updates inside a transaction that it opens, commits and
 * rolls back itself.
 */
using System;
using System.Data;
using System.Collections;
namespace ZcpsTool
{
	public sealed class User
	{
		private string m_userName;
		private string m_password;
		private string m_serieid;
		private string m_majorgroup;
		private string m_seriename;
		/// <summary>
		/// Role that Login was asked for, kept apart from the stored role mask; users built by
		/// GetAllUsers or GetUsers leave it at the default 0, which matches no Role member.
		/// </summary>
		private Role m_loginRole;
		public Role LoginRole
		{
			get
			{
				return this.m_loginRole;
			}
			set
			{
				this.m_loginRole = value;
			}
		}
		/// <summary>
		/// Compares only with the single role chosen at login, not with the mask, so a user holding
		/// several roles matches just that one here.
		/// </summary>
		public bool IsLoginRole(Role role)
		{
			return this.m_loginRole == role;
		}

		/// <summary>
		/// Bitmask of Role flags; 0 means no roles.
		/// </summary>
		private int m_userRole = 0;

		public User()
		{
		}

		#region Properties
		public string SerieId
		{
			get{return m_serieid;}
			set{m_serieid = value;}
		}

		public string SerieName
		{
			get{return m_seriename;}
			set{m_seriename = value;}
		}

		public string MajorGroup
		{
			get{return m_majorgroup;}
			set{m_majorgroup = value;}
		}


		public string UserName
		{
			get {return m_userName;}
			set {m_userName = value;}
		}

		public string Password
		{
			get {return m_password;}
			set {m_password = value;}
		}

		public int UserRoles
		{
			get 
			{
				return m_userRole;
			}
			set
			{
				m_userRole = value;
			}
		}

		/// <summary>
		/// True when every bit of role is already in the mask. Example: mask 0x05 (Administrator
		/// and Assesser) with Assesser 0x04 gives 0x05|0x04 = 0x05, so true; with Chief_Assesser
		/// 0x02 it gives 0x07, so false.
		/// </summary>
		public bool IsRole(Role role)
		{
			return (m_userRole | Convert.ToInt32(role)) == m_userRole;
		}

		/// <summary>
		/// Sets the role's bits and returns the new mask; adding a role the user already holds
		/// leaves the mask unchanged.
		/// </summary>
		public int AddRole(Role role)
		{
			m_userRole |= Convert.ToInt32(role);
			return m_userRole;
		}

		/// <summary>
		/// Clears the bits only when all of them are present, so a combined value that is only
		/// partly held leaves the mask as is.
		/// </summary>
		public void RemoveRole(Role role)
		{
			if (IsRole(role))
				m_userRole &= ~((int)role);
		}
		#endregion

		#region Login
		/// <summary>
		/// Matches name and password and requires the ROLE mask to contain role; returns null when
		/// no row matches, otherwise builds the user from the first row and records role as
		/// LoginRole.
		/// </summary>
		public static User Login(DataBaseTool dbt,string username,string password,Role role)
		{
			string CommandString = "select   USER_NAME,PASSWORD,ROLE,SERIE_ID,MAJOR_GROUP,IsNULL((select SERIE from SERIES where ID=SERIE_ID),' ') as SERIE_NAME   from USERS WHERE (ROLE|" + (short)role + ")=ROLE AND USER_NAME=" + DataBaseTool.packData(username) + " AND PASSWORD=" + DataBaseTool.packData(password);
			DataSet ds = new DataSet();
			dbt.executeQuery(CommandString,ds,"Users");
			DataTable dt = ds.Tables["Users"];
			if(dt.Rows.Count == 0)
			{
				return null;
			}
			else
			{
				User user = new User();
				// These casts need non-NULL columns, since a DBNull value throws
				// InvalidCastException; SERIE_NAME never hits this because IsNull turns a missing
				// series into a single space.
				user.m_userName=(string)dt.Rows[0]["USER_NAME"];
				// Convert.ToInt16 throws OverflowException for a stored ROLE above 32767.
				user.m_userRole=Convert.ToInt16(dt.Rows[0]["ROLE"]);
				user.m_password=(string)dt.Rows[0]["PASSWORD"];
				user.m_serieid=(string)dt.Rows[0]["SERIE_ID"];
				user.m_majorgroup=(string)dt.Rows[0]["MAJOR_GROUP"];
				user.m_seriename=(string)dt.Rows[0]["SERIE_NAME"];
				user.m_loginRole = role;
				return user;
			}
		}
		#endregion

		#region GetAllUsers
		/// <summary>
		/// Reads every USERS row with no filter; an empty table yields an empty array, not null.
		/// </summary>
		public static User[] GetAllUsers(DataBaseTool dbt)
		{
			string CommandString = "select  USER_NAME,PASSWORD,ROLE,SERIE_ID,MAJOR_GROUP,IsNULL((select SERIE from SERIES where ID=SERIE_ID),' ') as SERIE_NAME  from USERS";
			DataSet ds = new DataSet();
			dbt.executeQuery(CommandString,ds,"Users");
			DataTable dt = ds.Tables["Users"];
			ArrayList users = new ArrayList();
			for(int i=0;i<dt.Rows.Count;i++)
			{
				User user = new User();
				user.m_userName=(string)dt.Rows[i]["USER_NAME"];
				user.m_userRole=Convert.ToInt32(dt.Rows[i]["ROLE"]);
				user.m_password=(string)dt.Rows[i]["PASSWORD"];
				user.m_serieid=(string)dt.Rows[i]["SERIE_ID"];
				user.m_majorgroup=(string)dt.Rows[i]["MAJOR_GROUP"];
				user.m_seriename=(string)dt.Rows[i]["SERIE_NAME"];
				users.Add(user);
			}

			return (User[])(users.ToArray(typeof(User)));
		}
		#endregion

		#region GetUsers
		/// <summary>
		/// Same mapping as GetAllUsers, limited to users whose mask holds role; a null or empty
		/// serieId or majorGroup drops that condition from the query.
		/// </summary>
		public static User[] GetUsers(DataBaseTool dbt,Role role,string serieId,string majorGroup)
		{
			string CommandString = "select USER_NAME,PASSWORD,ROLE,SERIE_ID,MAJOR_GROUP,IsNull((select SERIE from SERIES where ID=SERIE_ID),' ') as SERIE_NAME  from USERS WHERE (ROLE|" + Convert.ToInt16(role) + ")=ROLE";
			if(serieId!=null && serieId!="")
			{
				CommandString+=" AND SERIE_ID=" + DataBaseTool.packData(serieId);
			}
			if(majorGroup!=null && majorGroup!="")
			{
				CommandString+=" AND MAJOR_GROUP=" + DataBaseTool.packData(majorGroup);
			}
			DataSet ds = new DataSet();
			dbt.executeQuery(CommandString,ds,"Users");
			DataTable dt = ds.Tables["Users"];
			ArrayList users = new ArrayList();
			for(int i=0;i<dt.Rows.Count;i++)
			{
				User user = new User();
				user.m_userName=(string)dt.Rows[i]["USER_NAME"];
				user.m_userRole=Convert.ToInt16(dt.Rows[i]["ROLE"]);
				user.m_password=(string)dt.Rows[i]["PASSWORD"];
				user.m_serieid=(string)dt.Rows[i]["SERIE_ID"];
				user.m_majorgroup=(string)dt.Rows[i]["MAJOR_GROUP"];
				user.m_seriename=(string)dt.Rows[i]["SERIE_NAME"];
				users.Add(user);
			}

			return (User[])(users.ToArray(typeof(User)));

		}
		#endregion
       
		#region GetAsynUsers
		/// <summary>
		/// Applies the same filters as GetUsers but returns the raw DataSet, in table "Users", with
		/// only the name, major group and series columns under display aliases.
		/// </summary>
		public static DataSet GetAsynUsers(DataBaseTool dbt,Role role,string serieId,string majorGroup)
		{
            string CommandString = "select USER_NAME as 用户名,MAJOR_GROUP as 专业组,IsNull((select SERIE from SERIES where ID=SERIE_ID),' ') as 系列  from USERS WHERE (ROLE|" + Convert.ToInt16(role) + ")=ROLE";
			if(serieId!=null && serieId!="")
			{
				CommandString+=" AND SERIE_ID=" + DataBaseTool.packData(serieId);
			}
			if(majorGroup!=null && majorGroup!="")
			{
				CommandString+=" AND MAJOR_GROUP=" + DataBaseTool.packData(majorGroup);
			}
			DataSet ds = new DataSet();
			dbt.executeQuery(CommandString,ds,"Users");
			
			return ds;
		}
		#endregion		

		#region SaveUser
		/// <summary>
		/// Any exception inside the try rolls the transaction back and is rethrown to the caller.
		/// </summary>
		public static void SaveUser(DataBaseTool dbt,User user,bool isAddNew)
		{
			dbt.beginTrans();
			try
			{
				string sql;
				if(isAddNew)
				{
					// New names must be unique, and this check runs inside the open transaction
					// before the insert.
					if(User.IsUserExist(dbt,user.m_userName))
					{
						dbt.rollbackTrans();
						throw new Exception("指定的用户名已经存在！");
					}
					else
					{
						sql = "insert into USERS (USER_NAME,PASSWORD,ROLE,SERIE_ID,MAJOR_GROUP) VALUES (" + DataBaseTool.packData(user.m_userName) + "," + DataBaseTool.packData(user.m_password) + "," + user.m_userRole + "," + DataBaseTool.packData(user.m_serieid) + "," + DataBaseTool.packData(user.m_majorgroup) + ")";
					}
				}
				else
				{
					// USER_NAME is the lookup key, so an update cannot rename a user; only
					// SERIE_ID is written, never the series name.
					sql = "update USERS SET PASSWORD=" + DataBaseTool.packData(user.m_password) + ",MAJOR_GROUP=" + DataBaseTool.packData(user.m_majorgroup) +",SERIE_ID=" + DataBaseTool.packData(user.m_serieid) + ",ROLE=" + user.m_userRole + " WHERE USER_NAME=" + DataBaseTool.packData(user.m_userName);
				}

				dbt.executeUpdate(sql);
				dbt.commitTrans();
			}
			catch(Exception e)
			{
				dbt.rollbackTrans();
				throw e;
			}
		}
		#endregion

		#region Delete
		/// <summary>
		/// Returns true when at least one row was removed, and false when no user had that name.
		/// </summary>
		public static bool Delete(DataBaseTool dbt,string userName)
		{
			string sql;
			sql = "delete from USERS " + " WHERE USER_NAME=" + DataBaseTool.packData(userName);

			if(dbt.executeUpdate(sql) > 0)
			{
				return true;
			}
			return false;
		}
		#endregion

		#region IsUserExist
		public static bool IsUserExist(DataBaseTool dbt,string userName)
		{
			string sql = "select USER_NAME from USERS WHERE " + " USER_NAME=" + DataBaseTool.packData(userName);
			DataSet ds = new DataSet();
			dbt.executeQuery(sql,ds,"Users");
			DataTable dt = ds.Tables["Users"];
			if(dt.Rows.Count == 0)
			{
				return false;
			}
			return true;
		}
		#endregion
	}

	/// <summary>
	/// Each member is one bit, so values can be ORed into UserRoles; the largest, 0x200, fits the
	/// Int16 the queries cast roles to.
	/// </summary>
	public enum Role : short
	{
		Administrator = 0x1,
		Chief_Assesser = 0x2,
		Assesser = 0x4,
		AnsynchronizedAssesser = 0x08 ,
        /// <summary>
        /// Listed out of numeric order; the explicit value alone sets its bit.
        /// </summary>
        AnsynchronizedAssesser_MG=0x200,
		Chief_Expert = 0x10 ,
		Expert = 0x20,
		Declarer = 0x40,
		DeclarerManager = 0x80,
        Users = 0x100
	}
}
