using System;

namespace TeltaZo {
	public static class UserUti {
		public class User {
			public int id;
			public string name;
		}
		internal static Func<User> userProvider;
		/// <summary>
		/// Replaces any earlier provider; passing null makes user, userName and idUser report no
		/// user.
		/// </summary>
		public static void SetUser(Func<User> User) {
			userProvider = User;
		}
		
        /// <summary>
        /// 현재 사용자 번호.
        /// <para>NULL이면 Defs.Null</para>
        /// </summary>
        public static int idUser {
			get {
				try {
					// Exceptions thrown by the provider are swallowed here and give Defs.Null,
					// unlike userName and user.
					return user?.id ?? (int)Defs.Null;
				} catch {
					return (int)Defs.Null;
				}
			}
		}

		/// <summary>
		/// 현재 사용자 이름
		/// </summary>
		public static string userName => user?.name;

		/// <summary>
		/// 현재 사용자 정보
		/// </summary>
		public static User user => userProvider?.Invoke();
	}
}
