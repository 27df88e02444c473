// Stand-in for DevExpress.ExpressApp.DC: the types info (reflection metadata with attributes) and the entity
// registration of domain-component interfaces, whose classes are generated with System.Reflection.Emit.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Reflection.Emit;
using DevExpress.Persistent.Base;
using DevExpress.Xpo;

namespace DevExpress.ExpressApp.DC {
	[AttributeUsage(AttributeTargets.Interface)]
	public sealed class DomainComponentAttribute : Attribute { }
	/// <summary>Names the static class that implements methods and computed members of a domain component:
	/// Get_Member(instance), MethodName(instance, args...), AfterConstruction(instance).</summary>
	[AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
	public sealed class DomainLogicAttribute : Attribute {
		public DomainLogicAttribute(Type interfaceType) { InterfaceType = interfaceType; }
		public Type InterfaceType { get; }
	}
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class NonPersistentDcAttribute : Attribute { }
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class BackReferencePropertyAttribute : Attribute {
		public BackReferencePropertyAttribute(string propertyName) { PropertyName = propertyName; }
		public string PropertyName { get; }
	}
	/// <summary>A member computed from a criteria expression each time it is read.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class CalculatedAttribute : Attribute {
		public CalculatedAttribute(string expression) { Expression = expression; }
		public string Expression { get; }
	}
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class FieldSizeAttribute : Attribute {
		public const int Unlimited = -1;
		public FieldSizeAttribute(int size) { Size = size; }
		public int Size { get; }
	}
	[AttributeUsage(AttributeTargets.All)]
	public sealed class XafDisplayNameAttribute : Attribute {
		public XafDisplayNameAttribute(string displayName) { DisplayName = displayName; }
		public string DisplayName { get; }
	}
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Interface, Inherited = true)]
	public sealed class XafDefaultPropertyAttribute : Attribute {
		public XafDefaultPropertyAttribute(string name) { Name = name; }
		public string Name { get; }
	}

	public interface ITypesInfo {
		ITypeInfo FindTypeInfo(Type type);
		ITypeInfo FindTypeInfo(string typeName);
		IEnumerable<ITypeInfo> PersistentTypes { get; }
		ITypeInfo RegisterEntity(string name, Type interfaceType);
		void RegisterDomainLogic(Type interfaceType, Type logicType);
		void GenerateEntities();
	}

	public interface ITypeInfo {
		Type Type { get; }
		string Name { get; }
		string FullName { get; }
		bool IsInterface { get; }
		bool IsAbstract { get; }
		bool IsNullable { get; }
		bool IsDomainComponent { get; }
		bool IsPersistent { get; }
		ITypeInfo Base { get; }
		IEnumerable<IMemberInfo> Members { get; }
		IEnumerable<IMemberInfo> OwnMembers { get; }
		IMemberInfo KeyMember { get; }
		IMemberInfo DefaultMember { get; }
		IEnumerable<ITypeInfo> ImplementedInterfaces { get; }
		/// <summary>The registered persistent types that derive from or implement this one.</summary>
		IEnumerable<ITypeInfo> Descendants { get; }
		/// <summary>For a domain component: its registered entity name; otherwise the class name.</summary>
		string TableName { get; }
		/// <summary>The class that stores objects of this type: a generated class for a domain component.</summary>
		Type EntityType { get; }
		IMemberInfo FindMember(string name);
		T FindAttribute<T>(bool recursive) where T : Attribute;
		T FindAttribute<T>() where T : Attribute;
		IEnumerable<T> FindAttributes<T>() where T : Attribute;
		void AddAttribute(Attribute attribute);
		bool IsAssignableFrom(ITypeInfo other);
	}

	public interface IMemberInfo {
		string Name { get; }
		string BindingName { get; }
		string DisplayName { get; }
		Type MemberType { get; }
		ITypeInfo MemberTypeInfo { get; }
		ITypeInfo Owner { get; }
		bool IsPublic { get; }
		bool IsProperty { get; }
		bool IsReadOnly { get; }
		bool IsVisible { get; }
		bool IsPersistent { get; }
		bool IsKey { get; }
		bool IsList { get; }
		bool IsAggregated { get; }
		bool IsDelayed { get; }
		bool IsAssociation { get; }
		bool IsManyToMany { get; }
		Type ListElementType { get; }
		ITypeInfo ListElementTypeInfo { get; }
		IMemberInfo AssociatedMemberInfo { get; }
		IList<IMemberInfo> GetPath();
		string Expression { get; }
		int Size { get; }
		ValueConverter Converter { get; }
		object GetValue(object obj);
		void SetValue(object obj, object value);
		T FindAttribute<T>() where T : Attribute;
		IEnumerable<T> FindAttributes<T>() where T : Attribute;
		void AddAttribute(Attribute attribute);
	}

	public static class XafTypesInfo {
		static TypesInfo instance = new TypesInfo();
		public static ITypesInfo Instance { get { return instance; } }
		/// <summary>The registered entity types: domain components and persistent classes.</summary>
		public static IEnumerable<ITypeInfo> PersistentEntities { get { return instance.PersistentTypes; } }
	}

	class TypesInfo : ITypesInfo {
		readonly Dictionary<Type, TypeInfo> types = new Dictionary<Type, TypeInfo>();
		readonly Dictionary<string, Type> entities = new Dictionary<string, Type>();
		readonly Dictionary<Type, List<Type>> logics = new Dictionary<Type, List<Type>>();
		readonly Dictionary<Tuple<Type, string, int>, MethodInfo> logicMethods = new Dictionary<Tuple<Type, string, int>, MethodInfo>();
		ModuleBuilder moduleBuilder;

		public ITypeInfo FindTypeInfo(Type type) {
			if(type == null) return null;
			lock(types) {
				if(types.TryGetValue(type, out var info)) return info;
				info = new TypeInfo(this, type);
				types[type] = info;
				return info;
			}
		}
		public ITypeInfo FindTypeInfo(string typeName) {
			lock(types) {
				var known = types.Values.FirstOrDefault(t => t.FullName == typeName || t.Name == typeName || t.TableName == typeName);
				if(known != null) return known;
			}
			foreach(var assembly in AppDomain.CurrentDomain.GetAssemblies()) {
				if(assembly.IsDynamic) continue;
				var type = assembly.GetType(typeName, false);
				if(type != null) return FindTypeInfo(type);
			}
			return null;
		}
		public IEnumerable<ITypeInfo> PersistentTypes {
			get { lock(types) return types.Values.Where(t => t.IsPersistent && t.DomainComponent == null && (!t.Type.IsInterface || t.EntityName != null)).Cast<ITypeInfo>().ToList(); }
		}
		public ITypeInfo RegisterEntity(string name, Type interfaceType) {
			var info = (TypeInfo)FindTypeInfo(interfaceType);
			info.EntityName = name;
			lock(types) entities[name] = interfaceType;
			foreach(var member in info.Members) if(member.MemberTypeInfo != null && member.MemberType.IsInterface) FindTypeInfo(member.MemberType);
			return info;
		}
		public void RegisterDomainLogic(Type interfaceType, Type logicType) {
			lock(logics) {
				if(!logics.TryGetValue(interfaceType, out var list)) logics[interfaceType] = list = new List<Type>();
				if(!list.Contains(logicType)) { list.Add(logicType); logicMethods.Clear(); }
			}
		}
		/// <summary>The logic method of a domain component or of one of the interfaces it inherits.</summary>
		/// <summary>Looked up once per name: the generated classes ask on every member read.</summary>
		internal MethodInfo FindLogicMethod(Type interfaceType, string name, int argumentCount) {
			lock(logics) {
				var key = Tuple.Create(interfaceType, name, argumentCount);
				if(logicMethods.TryGetValue(key, out var found)) return found;
				MethodInfo result = null;
				foreach(var i in new[] { interfaceType }.Concat(interfaceType.GetInterfaces()))
					if(result == null && logics.TryGetValue(i, out var list))
						result = list.SelectMany(logic => logic.GetMethods(BindingFlags.Public | BindingFlags.Static))
							.FirstOrDefault(m => m.Name == name && m.GetParameters().Length == argumentCount + 1);
				return logicMethods[key] = result;
			}
		}
		public void GenerateEntities() {
			lock(types) {
				foreach(var pair in entities) {
					var info = (TypeInfo)FindTypeInfo(pair.Value);
					if(info.EntityType != null) continue;
					info.EntityType = Generate(pair.Key, pair.Value);
					var classInfo = (TypeInfo)FindTypeInfo(info.EntityType);
					classInfo.DomainComponent = info;
				}
			}
		}
		internal IEnumerable<TypeInfo> Known { get { lock(types) return types.Values.ToList(); } }

		Type Generate(string name, Type interfaceType) {
			if(moduleBuilder == null)
				moduleBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("DCGeneratedEntities"), AssemblyBuilderAccess.Run).DefineDynamicModule("DCGeneratedEntities");
			var baseType = typeof(DCBaseObject);
			var tb = moduleBuilder.DefineType("DevExpress.ExpressApp.DC.GeneratedClasses." + name, TypeAttributes.Public | TypeAttributes.Class, baseType, new[] { interfaceType });
			var baseCtor = baseType.GetConstructor(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { typeof(Session) }, null);
			var ctor = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, new[] { typeof(Session) });
			var il = ctor.GetILGenerator();
			il.Emit(OpCodes.Ldarg_0); il.Emit(OpCodes.Ldarg_1); il.Emit(OpCodes.Call, baseCtor); il.Emit(OpCodes.Ret);
			var getValue = baseType.GetMethod("GetDCValue", BindingFlags.NonPublic | BindingFlags.Instance);
			var setValue = baseType.GetMethod("SetDCValue", BindingFlags.NonPublic | BindingFlags.Instance);
			var invoke = baseType.GetMethod("InvokeDCLogic", BindingFlags.NonPublic | BindingFlags.Instance);
			var interfaces = new[] { interfaceType }.Concat(interfaceType.GetInterfaces()).ToList();
			var publicNames = new HashSet<string>(baseType.GetProperties().Select(p => p.Name));
			foreach(var i in interfaces) {
				foreach(var property in i.GetProperties()) {
					bool isPublic = publicNames.Add(property.Name);
					string prefix = isPublic ? "" : i.FullName + ".";
					var attributes = isPublic ? MethodAttributes.Public | MethodAttributes.Virtual | MethodAttributes.HideBySig | MethodAttributes.SpecialName | MethodAttributes.NewSlot | MethodAttributes.Final
						: MethodAttributes.Private | MethodAttributes.Virtual | MethodAttributes.HideBySig | MethodAttributes.SpecialName | MethodAttributes.NewSlot | MethodAttributes.Final;
					var pb = tb.DefineProperty(prefix + property.Name, PropertyAttributes.None, property.PropertyType, null);
					if(property.GetGetMethod() != null) {
						var get = tb.DefineMethod(prefix + "get_" + property.Name, attributes, property.PropertyType, Type.EmptyTypes);
						var g = get.GetILGenerator();
						g.Emit(OpCodes.Ldarg_0); g.Emit(OpCodes.Ldstr, property.Name); g.Emit(OpCodes.Call, getValue);
						g.Emit(property.PropertyType.IsValueType ? OpCodes.Unbox_Any : OpCodes.Castclass, property.PropertyType);
						g.Emit(OpCodes.Ret);
						pb.SetGetMethod(get);
						tb.DefineMethodOverride(get, property.GetGetMethod());
					}
					if(property.GetSetMethod() != null) {
						var set = tb.DefineMethod(prefix + "set_" + property.Name, attributes, null, new[] { property.PropertyType });
						var s = set.GetILGenerator();
						s.Emit(OpCodes.Ldarg_0); s.Emit(OpCodes.Ldstr, property.Name); s.Emit(OpCodes.Ldarg_1);
						if(property.PropertyType.IsValueType) s.Emit(OpCodes.Box, property.PropertyType);
						s.Emit(OpCodes.Call, setValue); s.Emit(OpCodes.Ret);
						pb.SetSetMethod(set);
						tb.DefineMethodOverride(set, property.GetSetMethod());
					}
				}
				foreach(var method in i.GetMethods().Where(m => !m.IsSpecialName)) {
					var parameters = method.GetParameters();
					var mb = tb.DefineMethod(i.FullName + "." + method.Name, MethodAttributes.Private | MethodAttributes.Virtual | MethodAttributes.HideBySig | MethodAttributes.NewSlot | MethodAttributes.Final,
						method.ReturnType, parameters.Select(p => p.ParameterType).ToArray());
					var m = mb.GetILGenerator();
					m.Emit(OpCodes.Ldarg_0); m.Emit(OpCodes.Ldstr, method.Name);
					m.Emit(OpCodes.Ldc_I4, parameters.Length); m.Emit(OpCodes.Newarr, typeof(object));
					for(int p = 0; p < parameters.Length; p++) {
						m.Emit(OpCodes.Dup); m.Emit(OpCodes.Ldc_I4, p); m.Emit(OpCodes.Ldarg, p + 1);
						if(parameters[p].ParameterType.IsValueType) m.Emit(OpCodes.Box, parameters[p].ParameterType);
						m.Emit(OpCodes.Stelem_Ref);
					}
					m.Emit(OpCodes.Call, invoke);
					if(method.ReturnType == typeof(void)) m.Emit(OpCodes.Pop);
					else m.Emit(method.ReturnType.IsValueType ? OpCodes.Unbox_Any : OpCodes.Castclass, method.ReturnType);
					m.Emit(OpCodes.Ret);
					tb.DefineMethodOverride(mb, method);
				}
			}
			return tb.CreateType();
		}
	}

	class TypeInfo : ITypeInfo {
		readonly TypesInfo owner;
		readonly List<Attribute> addedAttributes = new List<Attribute>();
		List<MemberInfo> members;
		public TypeInfo(TypesInfo owner, Type type) { this.owner = owner; Type = type; }
		public Type Type { get; }
		public string Name { get { return Type.Name; } }
		public string FullName { get { return Type.FullName; } }
		public bool IsInterface { get { return Type.IsInterface; } }
		public bool IsAbstract { get { return Type.IsAbstract && !Type.IsInterface; } }
		public bool IsNullable { get { return Nullable.GetUnderlyingType(Type) != null; } }
		public string EntityName { get; set; }
		/// <summary>Set on a generated class: the domain component it implements.</summary>
		public TypeInfo DomainComponent { get; set; }
		public bool IsDomainComponent { get { return Type.IsInterface && (EntityName != null || Type.IsDefined(typeof(DomainComponentAttribute), false)); } }
		public bool IsPersistent {
			get { return IsDomainComponent ? EntityName != null : typeof(PersistentBase).IsAssignableFrom(Type) && !Type.IsDefined(typeof(NonPersistentAttribute), false); }
		}
		public Type EntityType { get; set; }
		public string TableName { get { return DomainComponent != null ? DomainComponent.TableName : EntityName ?? Type.Name; } }
		public ITypeInfo Base { get { return owner.FindTypeInfo(Type.BaseType); } }
		internal TypeInfo Source { get { return DomainComponent ?? this; } }
		internal IEnumerable<MemberInfo> AllMembers {
			get {
				if(members == null) {
					var list = new List<MemberInfo>();
					var source = Source.Type;
					if(DomainComponent != null) {
						foreach(var p in typeof(DCBaseObject).GetProperties(BindingFlags.Public | BindingFlags.Instance)) list.Add(new MemberInfo(this, p));
						return members = list.Concat(DomainComponent.AllMembers.Where(m => list.All(b => b.Name != m.Name))).ToList();
					}
					var candidates = source.IsInterface ? new[] { source }.Concat(source.GetInterfaces()).SelectMany(i => i.GetProperties())
						: source.GetProperties(BindingFlags.Public | BindingFlags.Instance).OrderBy(p => Depth(p.DeclaringType, source));
					foreach(var p in candidates)
						if(p.GetIndexParameters().Length == 0 && list.All(m => m.Name != p.Name)) list.Add(new MemberInfo(this, p));
					members = list;
				}
				return members;
			}
		}
		static int Depth(Type declaring, Type type) { int d = 0; for(var t = type; t != null && t != declaring; t = t.BaseType) d++; return d; }
		public IEnumerable<IMemberInfo> Members { get { return AllMembers; } }
		public IEnumerable<IMemberInfo> OwnMembers { get { return AllMembers.Where(m => m.Property.DeclaringType == Source.Type); } }
		public IMemberInfo KeyMember { get { return AllMembers.FirstOrDefault(m => m.IsKey); } }
		public IMemberInfo DefaultMember {
			get {
				var attribute = FindAttribute<XafDefaultPropertyAttribute>();
				return attribute != null ? FindMember(attribute.Name) : AllMembers.FirstOrDefault(m => m.Name == "Name" || m.Name == "Title" || m.Name == "UserName");
			}
		}
		public IEnumerable<ITypeInfo> ImplementedInterfaces { get { return Type.GetInterfaces().Select(owner.FindTypeInfo); } }
		public IEnumerable<ITypeInfo> Descendants { get { return owner.Known.Where(t => t != this && Type.IsAssignableFrom(t.Type) && !t.Type.IsInterface); } }
		public bool IsAssignableFrom(ITypeInfo other) { return other != null && Type.IsAssignableFrom(other.Type); }
		public IMemberInfo FindMember(string name) {
			if(string.IsNullOrEmpty(name)) return null;
			int dot = name.IndexOf('.');
			if(dot < 0) return AllMembers.FirstOrDefault(m => m.Name == name);
			var first = (MemberInfo)FindMember(name.Substring(0, dot));
			var next = first == null ? null : owner.FindTypeInfo(first.IsList ? first.ListElementType : first.MemberType);
			var last = next?.FindMember(name.Substring(dot + 1));
			return last == null ? null : new PathMemberInfo(this, name, first, last);
		}
		public T FindAttribute<T>() where T : Attribute { return FindAttribute<T>(true); }
		public T FindAttribute<T>(bool recursive) where T : Attribute { return FindAttributes<T>(recursive).FirstOrDefault(); }
		public IEnumerable<T> FindAttributes<T>() where T : Attribute { return FindAttributes<T>(true); }
		IEnumerable<T> FindAttributes<T>(bool recursive) where T : Attribute {
			var own = addedAttributes.OfType<T>().Concat(Source.addedAttributes.OfType<T>()).Concat(Source.Type.GetCustomAttributes(typeof(T), recursive).Cast<T>());
			if(recursive) own = own.Concat(Source.Type.GetInterfaces().SelectMany(i => i.GetCustomAttributes(typeof(T), false).Cast<T>()));
			return own.ToList();
		}
		public void AddAttribute(Attribute attribute) { addedAttributes.Add(attribute); }
		internal TypesInfo TypesInfo { get { return owner; } }
		public override string ToString() { return FullName; }
	}

	class MemberInfo : IMemberInfo {
		readonly TypeInfo owner;
		readonly List<Attribute> addedAttributes = new List<Attribute>();
		public MemberInfo(TypeInfo owner, PropertyInfo property) { this.owner = owner; Property = property; }
		public PropertyInfo Property { get; }
		public string Name { get { return Property.Name; } }
		public string BindingName { get { return Name; } }
		public string DisplayName {
			get { return FindAttribute<XafDisplayNameAttribute>()?.DisplayName ?? FindAttribute<System.ComponentModel.DisplayNameAttribute>()?.DisplayName ?? Name; }
		}
		public Type MemberType { get { return Property.PropertyType; } }
		/// <summary>The type info of the member's type, for simple types too (a string's is not persistent).</summary>
		public ITypeInfo MemberTypeInfo { get { return owner.TypesInfo.FindTypeInfo(MemberType); } }
		public ITypeInfo Owner { get { return owner; } }
		/// <summary>
		/// IsPublic and IsProperty are fixed true because this stub builds members only from public
		/// properties; XAF's type info also lists fields, for which IsProperty is false.
		/// </summary>
		public bool IsPublic { get { return true; } }
		public bool IsProperty { get { return true; } }
		public bool IsReadOnly { get { return !Property.CanWrite || Property.GetSetMethod() == null; } }
		public bool IsVisible { get { var b = FindAttribute<BrowsableAttribute>(); return b == null || b.Browsable; } }
		public bool IsKey { get { return FindAttribute<KeyAttribute>() != null; } }
		public bool IsList { get { return MemberType != typeof(string) && MemberType != typeof(byte[]) && typeof(IEnumerable).IsAssignableFrom(MemberType); } }
		public string Expression {
			get { return FindAttribute<CalculatedAttribute>()?.Expression; }
		}
		public bool IsPersistent {
			get {
				return owner.IsPersistent && !IsList && !IsReadOnly && Expression == null && FindAttribute<PersistentAliasAttribute>() == null && FindAttribute<NonPersistentAttribute>() == null
					&& FindAttribute<NonPersistentDcAttribute>() == null;
			}
		}
		public bool IsAggregated { get { return FindAttribute<AggregatedAttribute>() != null; } }
		public bool IsDelayed { get { return FindAttribute<DelayedAttribute>() != null; } }
		public Type ListElementType {
			get {
				if(!IsList) return null;
				var generic = new[] { MemberType }.Concat(MemberType.GetInterfaces()).FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>));
				return generic != null ? generic.GetGenericArguments()[0] : typeof(object);
			}
		}
		public ITypeInfo ListElementTypeInfo { get { return IsList ? owner.TypesInfo.FindTypeInfo(ListElementType) : null; } }
		/// <summary>The other end: for a list, the reference (or list) of the element type that points back here; for a
		/// reference, the list of the referenced type that collects this type.</summary>
		public IMemberInfo AssociatedMemberInfo {
			get {
				var association = FindAttribute<AssociationAttribute>();
				if(IsList) {
					var element = (TypeInfo)ListElementTypeInfo;
					if(element == null || ListElementType == typeof(object)) return null;
					var back = FindAttribute<BackReferencePropertyAttribute>();
					if(back != null) return element.FindMember(back.PropertyName);
					if(association != null) return element.AllMembers.FirstOrDefault(m => m != this && m.FindAttribute<AssociationAttribute>()?.Name == association.Name);
					var candidates = element.AllMembers.Where(m => !m.IsList && !m.IsReadOnly && m.MemberType.IsAssignableFrom(owner.Source.Type) && m.MemberType != typeof(object)).ToList();
					return candidates.Count == 1 ? candidates[0] : null;
				}
				var target = MemberTypeInfo as TypeInfo;
				if(target == null || !target.IsPersistent && !target.IsDomainComponent) return null;
				return target.AllMembers.FirstOrDefault(m => m.IsList && m.AssociatedMemberInfo is MemberInfo back && back.Name == Name && back.owner.Source.Type.IsAssignableFrom(owner.Source.Type));
			}
		}
		public bool IsAssociation { get { return IsList ? AssociatedMemberInfo != null : FindAttribute<AssociationAttribute>() != null || AssociatedMemberInfo != null; } }
		public bool IsManyToMany { get { return IsList && AssociatedMemberInfo?.IsList == true; } }
		public IList<IMemberInfo> GetPath() { return new List<IMemberInfo> { this }; }
		public int Size {
			get { return FindAttribute<SizeAttribute>()?.Size ?? FindAttribute<FieldSizeAttribute>()?.Size ?? SizeAttribute.DefaultStringMappingFieldSize; }
		}
		public ValueConverter Converter { get { return FindAttribute<ValueConverterAttribute>()?.Converter; } }
		public object GetValue(object obj) { return obj == null ? null : Property.GetValue(obj, null); }
		public void SetValue(object obj, object value) { Property.SetValue(obj, value, null); }
		public T FindAttribute<T>() where T : Attribute { return FindAttributes<T>().FirstOrDefault(); }
		public IEnumerable<T> FindAttributes<T>() where T : Attribute {
			return addedAttributes.OfType<T>().Concat(Property.GetCustomAttributes(typeof(T), true).Cast<T>()).ToList();
		}
		public void AddAttribute(Attribute attribute) { addedAttributes.Add(attribute); }
		public override string ToString() { return owner.Name + "." + Name; }
	}

	/// <summary>A dotted member path such as CategoryParent.NodePath.</summary>
	class PathMemberInfo : IMemberInfo {
		readonly ITypeInfo owner;
		readonly IMemberInfo first, last;
		public PathMemberInfo(ITypeInfo owner, string name, IMemberInfo first, IMemberInfo last) { this.owner = owner; Name = name; this.first = first; this.last = last; }
		public string Name { get; }
		public string BindingName { get { return Name; } }
		public string DisplayName { get { return last.DisplayName; } }
		public Type MemberType { get { return last.MemberType; } }
		public ITypeInfo MemberTypeInfo { get { return last.MemberTypeInfo; } }
		public ITypeInfo Owner { get { return owner; } }
		public bool IsPublic { get { return true; } }
		public bool IsProperty { get { return true; } }
		public bool IsReadOnly { get { return last.IsReadOnly; } }
		public bool IsVisible { get { return last.IsVisible; } }
		public bool IsPersistent { get { return false; } }
		public bool IsKey { get { return false; } }
		public bool IsList { get { return last.IsList; } }
		public bool IsAggregated { get { return last.IsAggregated; } }
		public bool IsDelayed { get { return last.IsDelayed; } }
		public bool IsAssociation { get { return last.IsAssociation; } }
		public bool IsManyToMany { get { return last.IsManyToMany; } }
		public Type ListElementType { get { return last.ListElementType; } }
		public ITypeInfo ListElementTypeInfo { get { return last.ListElementTypeInfo; } }
		public IMemberInfo AssociatedMemberInfo { get { return last.AssociatedMemberInfo; } }
		public IList<IMemberInfo> GetPath() { return first.GetPath().Concat(last.GetPath()).ToList(); }
		public string Expression { get { return null; } }
		public int Size { get { return last.Size; } }
		public ValueConverter Converter { get { return last.Converter; } }
		public object GetValue(object obj) { return last.GetValue(first.GetValue(obj)); }
		public void SetValue(object obj, object value) { last.SetValue(first.GetValue(obj), value); }
		public T FindAttribute<T>() where T : Attribute { return last.FindAttribute<T>(); }
		public IEnumerable<T> FindAttributes<T>() where T : Attribute { return last.FindAttributes<T>(); }
		public void AddAttribute(Attribute attribute) { last.AddAttribute(attribute); }
	}
}
