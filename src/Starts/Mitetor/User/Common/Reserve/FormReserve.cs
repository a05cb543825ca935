/*
 * Holds the reservation data passed from one booking page to the next, and converts it to and from
 * a Base64 string kept in a page field. FormReserve combines the stay basics, guest details and
 * supplement as single objects. It also holds untyped ArrayLists of per-day options, birthday
 * options, plan questions and survey answers. A page deserializes the string, fills its part and
 * hands the object on. Each class in the graph is marked Serializable because BinaryFormatter
 * walks every reachable object. All values are strings defaulting to "", so callers parse numbers
 * such as N_PLAN_ID themselves.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// 予約画面間で受け渡す予約情報（宿泊・会員・補足・オプション・質問）
	/// </summary>
	[Serializable]
	public class FormReserve
	{
		public FormBase formbase = new FormBase();
		public FormMember formmember = new FormMember();
		public FormSupplement formsupplement = new FormSupplement();
		/// <summary>
		/// Elements are expected to be FormReserveOption; the typed getter casts, so any other
		/// object placed in this public list makes getReserveOption throw InvalidCastException.
		/// </summary>
		public ArrayList reserveOptionList = new ArrayList();
		public ArrayList birthdayOptionList = new ArrayList();
		public ArrayList questionList = new ArrayList();
		public ArrayList enqueteList = new ArrayList();

		/// <summary>
		/// Returns null when the index is at or past the end (count 2, index 2 gives null), but a
		/// negative index still reaches ArrayList and throws ArgumentOutOfRangeException.
		/// </summary>
		public FormReserveOption getReserveOption(int i) { return i < reserveOptionList.Count ? (FormReserveOption)reserveOptionList[i] : null; }
		public FormOption getBridtdayOption(int i) { return i < birthdayOptionList.Count ? (FormOption)birthdayOptionList[i] : null; }
		public FormQuestion getQuestion(int i) { return i < questionList.Count ? (FormQuestion)questionList[i] : null; }
		/// <summary>
		/// Unlike the other lists, enqueteList has no add helper in this class, so entries can only
		/// be added through the public field.
		/// </summary>
		public FormQuestion getEnquete(int i) { return i < enqueteList.Count ? (FormQuestion)enqueteList[i] : null; }
		public void addReserveOption(FormReserveOption o) { reserveOptionList.Add(o); }
		public void addBirthdayOption(FormOption o) { birthdayOptionList.Add(o); }
		public void addQuestion(FormQuestion q) { questionList.Add(q); }

		/// <summary>
		/// Writes a one-line summary to the debug listeners; Debug.WriteLine calls are removed from
		/// builds compiled without the DEBUG symbol.
		/// </summary>
		public void Dump()
		{
			Debug.WriteLine(string.Format("FormReserve: facility={0} plan={1} date={2} rooms={3} nights={4} options={5} birthday={6}",
				formbase.N_FACILITY_ID, formbase.N_PLAN_ID, formbase.D_RESERVE_DATE, formbase.N_ROOM_NUM,
				formbase.N_STAY_COUNT, reserveOptionList.Count, birthdayOptionList.Count));
		}
	}

	/// <summary>宿泊の基本情報</summary>
	[Serializable]
	public class FormBase
	{
		public string D_RESERVE_DATE = "";
		public string N_FACILITY_ID = "";
		public string S_FACILITY_NAME = "";
		public string N_PLAN_ID = "";
		public string S_PLAN_NAME = "";
		public string N_PLAN_BASE_PRICE = "";
		public string N_PLAN_DISP_PRICE = "";
		public string N_ROOM_NUM = "";
		public string N_STAY_COUNT = "";
		public string S_MEMBER_ID = "";
		public string N_LODGING_MIN_NUMBER = "";
		public string N_LODGING_MAX_NUMBER = "";
		/// <summary>
		/// These guest counts come from the stay-selection step; ReserveFirst copies them unchanged
		/// into FormSupplement.
		/// </summary>
		public string N_MEN_NUM = "";
		public string N_WOMEN_NUM = "";
		public string B_CHILD_FLAG = "";
	}

	/// <summary>宿泊者（会員）情報</summary>
	[Serializable]
	public class FormMember
	{
		public string S_LASTNAME = "";
		public string S_FIRSTNAME = "";
		public string S_LASTNAME_PRON = "";
		public string S_FIRSTNAME_PRON = "";
		public string S_TEL1 = "";
		public string S_TEL2 = "";
		public string S_TEL3 = "";
		public string S_ZIP_CODE1 = "";
		public string S_ZIP_CODE2 = "";
		public string S_ADDRESS1 = "";
		public string S_ADDRESS2 = "";
		public string S_ADDRESS3 = "";
		public string S_ADDRESS4 = "";
		public string N_AGE = "";
		public string B_SEX = "";
		public string N_JOB_ID = "";
		public string S_JOB_NAME = "";
		public string S_EMAIL = "";
		public string B_DM_MAIL = "";
		public string B_DM_POSTAL = "";
	}

	/// <summary>補足情報（人数・チェックイン時刻・交通手段）</summary>
	[Serializable]
	public class FormSupplement
	{
		public string N_MEN_NUM = "";
		public string N_WOMEN_NUM = "";
		public string B_CHILD_FLAG = "";
		public string S_CHECKIN_TIME = "";
		public string N_TRAFFIC_ID = "";
		public string S_TRAFFIC_NAME = "";
		public string N_ROOM_ID = "";
		public string N_FREE_ANSWER5 = "";
		public string S_SERVICE_TEXT = "";
		public string S_SEASON_TEXT = "";
	}

	/// <summary>宿泊日ごとのオプション</summary>
	[Serializable]
	public class FormReserveOption
	{
		public string D_CHECKIN_DATE = "";
		public string N_SPECIAL_BASE_PRICE = "";
		public string N_SPECIAL_DISP_PRICE = "";
		/// <summary>
		/// Holds the FormOption entries for D_CHECKIN_DATE; getOption returns null past the end,
		/// like the FormReserve getters.
		/// </summary>
		public ArrayList formOptionList = new ArrayList();

		public void addOption(FormOption o) { formOptionList.Add(o); }
		public FormOption getOption(int i) { return i < formOptionList.Count ? (FormOption)formOptionList[i] : null; }
	}

	/// <summary>オプション（誕生日プレゼントを含む）</summary>
	[Serializable]
	public class FormOption
	{
		public string N_OPTION_ID = "";
		public string S_OPTION_NAME = "";
		public string N_BASE_PRICE = "";
		public string N_DISP_PRICE = "";
		public string N_RESERVE_NUM = "";
		public string B_COUNT_FLAG = "";
		public string B_PRERESERVE_FLAG = "";
		public string S_PRICE_UNIT = "";
		public string S_NES_QUESTION_TITLE = "";
		public string N_NES_QUESTION_ID = "";
		public string S_NES_QUESTION_TEXT = "";
		public string N_OPTION_TIME_ID = "";
		public string S_OPTION_TIME_TITLE = "";
		public string S_OPTION_TIME_TEXT = "";
		public string S_OTHER_QUESTION_ID = "";
		public string S_OTHER_QUESTION_TEXT = "";
	}

	/// <summary>自由質問・アンケートの回答</summary>
	[Serializable]
	public class FormQuestion
	{
		public string N_QUESTION_ID = "";
		public string S_QUESTION_NAME = "";
		/// <summary>
		/// ReserveFirst stores the question number here as well (1 to 5), with the free-text answer
		/// in S_ANSWER_NAME.
		/// </summary>
		public string N_ANSWER_ID = "";
		public string S_ANSWER_NAME = "";
	}

	/// <summary>FormReserve を画面の隠し項目に保持する文字列との変換</summary>
	public class FormReserveSerializer
	{
		/// <summary>
		/// Binary-formats the whole object graph into memory and Base64-encodes it so it fits in a
		/// text field; the string grows with every option and question added.
		/// </summary>
		public string Serialize(FormReserve arg)
		{
			using (MemoryStream ms = new MemoryStream())
			{
				new BinaryFormatter().Serialize(ms, arg);
				return Convert.ToBase64String(ms.ToArray());
			}
		}

		/// <summary>
		/// Reverses Serialize. Text that is not valid Base64 throws FormatException, and data that
		/// does not hold a FormReserve throws during deserialization or the cast, so callers never
		/// get null back.
		/// </summary>
		public FormReserve Deserialize(string text)
		{
			using (MemoryStream ms = new MemoryStream(Convert.FromBase64String(text)))
			{
				return (FormReserve)new BinaryFormatter().Deserialize(ms);
			}
		}
	}
}
