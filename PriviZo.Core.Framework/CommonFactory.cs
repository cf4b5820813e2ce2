/*
 * Loads an assembly from a path and builds the first concrete type implementing T, else returns
 * default(T), including when loading or construction throws.
 */
using System;
using System.Reflection;
using System.IO;

namespace PriviZo.Core.Framework {
	public class CommonFactory {
		public static T CreateInstance<T>(string dllPath, params object[] args) {
			if (!File.Exists(dllPath)) return default(T);
			try {
				// 加载程序集
				Assembly assembly = Assembly.LoadFrom(dllPath);
				if (null == assembly) return default(T);
				Type[] assemblyTypes = assembly.GetTypes();
				// 遍历程序集中的所有类型
				foreach (Type type in assemblyTypes) {
					// 如果一个类型实现了T的接口 (and can be created)
					if (!type.IsAbstract && null != type.GetInterface(typeof(T).Name)) {
						// args must fit a public constructor of the found type; a mismatch throws,
						// is swallowed below, and yields default(T).
						return (T)Activator.CreateInstance(type, args); // 退出
					}
				}
			} catch (System.Reflection.ReflectionTypeLoadException) {
			} catch (System.Exception) { }
			return default(T);
		}
	}
}
