/*
 * Reply envelope that DataRequest deserializes the server's JSON into, with Data typed for each
 * call.
 */
namespace DataAccess
{
    /// <summary>
    /// 服务器的回答：Status（"success" 表示成功）、Message（失败原因）、Data（结果）。
    /// </summary>
    public class Result<T>
    {
        public string Status { get; set; }

        public string Message { get; set; }

        public T Data { get; set; }
    }
}
