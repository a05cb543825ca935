/*
 * Loads the post-stay questionnaire of one type as a question table and a choice table, and stores
 * submitted answers with one INSERT per row.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>宿泊後アンケート</summary>
	public partial class Misc
	{
		/// <summary>
		/// アンケート（種別 enqueteType）の質問 QUESTION（QUESTION_N_ENQUETE_ID, QUESTION_S_ENQUETE_TEXT, QUESTION_S_ENQUETE_NOTE）と
		/// 選択肢 ANSWER（ANSWER_N_ENQUETE_ID, ANSWER_N_ENQUETE_CHOICE_ID, ANSWER_S_CHOICE_TEXT, ANSWER_S_INPUT_TYPE, ANSWER_S_FREE_TEXT_TYPE）。
		/// 選択肢は質問の順に並ぶ。
		/// </summary>
		public DataSet GetEnqueteList(string enqueteType)
		{
			DataTable q = DbAccess.Query(
				"SELECT N_ENQUETE_ID AS QUESTION_N_ENQUETE_ID, S_ENQUETE_TEXT AS QUESTION_S_ENQUETE_TEXT, ISNULL(S_ENQUETE_NOTE, '') AS QUESTION_S_ENQUETE_NOTE " +
				"FROM M_ENQUETE WHERE S_ENQUETE_TYPE = @TYPE ORDER BY N_SORT, N_ENQUETE_ID", "@TYPE", enqueteType);
			q.TableName = "QUESTION";
			// Choices are ordered by their question's N_SORT, then the question id, then the
			// choice id, which matches the order of the question table, so both tables can be
			// walked together.
			DataTable a = DbAccess.Query(
				"SELECT C.N_ENQUETE_ID AS ANSWER_N_ENQUETE_ID, C.N_ENQUETE_CHOICE_ID AS ANSWER_N_ENQUETE_CHOICE_ID, C.S_CHOICE_TEXT AS ANSWER_S_CHOICE_TEXT, " +
				"ISNULL(C.S_INPUT_TYPE, '') AS ANSWER_S_INPUT_TYPE, ISNULL(C.S_FREE_TEXT_TYPE, '') AS ANSWER_S_FREE_TEXT_TYPE " +
				"FROM M_ENQUETE_CHOICE C INNER JOIN M_ENQUETE E ON E.N_ENQUETE_ID = C.N_ENQUETE_ID " +
				"WHERE E.S_ENQUETE_TYPE = @TYPE ORDER BY E.N_SORT, C.N_ENQUETE_ID, C.N_ENQUETE_CHOICE_ID", "@TYPE", enqueteType);
			// Callers find the two tables by the names QUESTION and ANSWER; no DataRelation links
			// them.
			a.TableName = "ANSWER";
			DataSet ds = new DataSet();
			ds.Tables.Add(q);
			ds.Tables.Add(a);
			return ds;
		}

		/// <summary>宿泊後アンケートの回答（S_RESERVE_NO, N_ENQUETE_ID, N_ENQUETE_CHOICE_ID, S_ANSWER_TEXT, S_FREE_TEXT）を登録する</summary>
		public bool InsertAfterEnquete(DataTable dt)
		{
			// One timestamp is shared by every row of the batch.
			DateTime now = DateTime.Now;
			foreach (DataRow dr in dt.Rows)
			{
				// Convert.ToString turns DBNull into "", so a missing or empty choice is passed as
				// null and stored as NULL through DbAccess.
				string choice = Convert.ToString(dr["N_ENQUETE_CHOICE_ID"]);
				// Each row is its own INSERT on its own connection with no transaction, so if one
				// row fails the exception propagates and the earlier rows stay stored.
				DbAccess.Execute(
					"INSERT INTO T_AFTER_ENQUETE (S_RESERVE_NO, N_ENQUETE_ID, N_ENQUETE_CHOICE_ID, S_ANSWER_TEXT, S_FREE_TEXT, D_ENTRY_DATE) " +
					"VALUES (@NO, @ID, @CHOICE, @TEXT, @FREE, @NOW)",
					"@NO", dr["S_RESERVE_NO"], "@ID", Convert.ToInt32(dr["N_ENQUETE_ID"]),
					"@CHOICE", choice == "" ? null : (object)Convert.ToInt32(choice),
					"@TEXT", dr["S_ANSWER_TEXT"], "@FREE", dr["S_FREE_TEXT"], "@NOW", now);
			}
			// Reached only when every row was inserted; an empty table also gives true.
			return true;
		}
	}
}
