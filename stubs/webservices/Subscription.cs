// Stand-in for the Telmevio subscription server. As a licence server stand-in it always
// refuses: the first line of its answer is never SUCCESS. Each request is logged.
using System;
using System.Collections.Specialized;

namespace WebServices
{
    static class Subscription
    {
        public static string Validate(NameValueCollection query)
        {
            string email = query["email"] ?? "", user = query["user"] ?? "", id = query["id"] ?? "";
            Program.Append("subscriptions.log", DateTime.Now.ToString("s"), email, user, id, "refused");
            return "No active subscription was found for " + email + " (user " + user + ", installation " + id + ").\n";
        }
    }
}
