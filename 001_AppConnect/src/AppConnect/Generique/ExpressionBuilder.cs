/*
 * Builds LINQ predicate lambdas of the form t => ... from a list of Filter objects, each holding a
 * property path, an Op and a value. The public GetExpression ANDs the filters together through the
 * private two-filter overload, which calls the single-filter overload for each side. That overload
 * resolves the dotted property path with GetMemberExpression, converts the value to the member's
 * type through Constant and MyChangeType, and picks a comparison or method call according to the
 * Op. Property names containing "_UT" go instead to ProcessListStatement, which invokes the
 * single-filter overload by reflection for the list's element type and wraps the result in
 * Enumerable.Any. Every sub-expression is built against the one parameter t created by the public
 * entry point.
 */
using System.Linq.Expressions;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
namespace AppConnect.Generique
{
    /// <summary>
    /// Générateur d'expression LINQ
    /// </summary>
    public static class ExpressionBuilder
    {
        /// <summary>
        /// Returns a lambda whose body ANDs every filter's expression from left to right; the loop
        /// for three or more filters works on a copy, so the caller's list itself is not shortened.
        /// </summary>
        public static Expression<Func<T, bool>> GetExpression<T>(IList<Filter> p_Filtres)
        {
            // An empty list yields null rather than an always-true lambda, so callers must handle
            // a null predicate.
            if (p_Filtres.Count == 0)
                return null;

            // One ParameterExpression is shared by every filter expression; a sub-expression built
            // against a different parameter would leave the lambda body referring to a parameter
            // the lambda does not declare.
            ParameterExpression param = Expression.Parameter(typeof(T), "t");
            Expression exp = null;

            if (p_Filtres.Count == 1)
                exp = GetExpression<T>(param, p_Filtres[0]);
            else if (p_Filtres.Count == 2)
                exp = GetExpression<T>(param, p_Filtres[0], p_Filtres[1]);
            else
            {
                p_Filtres = new List<Filter>(p_Filtres); // la liste de l'appelant sert encore après (compte puis lecture des lignes)
                // Consumes the copy two filters at a time, ANDing each pair onto the running
                // expression; when exactly one filter is left after a pair, it is appended alone.
                // With five filters: (f1 && f2), then && (f3 && f4), leaving one, then && f5, and
                // the list is empty. With three: (f1 && f2) && f3. Each pass therefore starts with
                // at least two filters.
                while (p_Filtres.Count > 0)
                {
                    Filter f1 = p_Filtres[0];
                    Filter f2 = p_Filtres[1];
                    exp = exp == null ? GetExpression<T>(param, p_Filtres[0], p_Filtres[1]) : Expression.AndAlso(exp, GetExpression<T>(param, p_Filtres[0], p_Filtres[1]));

                    p_Filtres.Remove(f1);
                    p_Filtres.Remove(f2);

                    if (p_Filtres.Count == 1)
                    {
                        exp = Expression.AndAlso(exp, GetExpression<T>(param, p_Filtres[0]));
                        p_Filtres.RemoveAt(0);
                    }
                }
            }

            if (exp == null)
                return null;

            return Expression.Lambda<Func<T, bool>>(exp, param);
        }



        /// <summary>
        /// Builds x =&gt; body == comparisonValue, reusing keySelector's own parameters so that the
        /// new lambda declares the same parameter its body references. Example: x =&gt; x.Id with 5
        /// gives x =&gt; x.Id == 5.
        /// </summary>
        public static Expression<Func<TSource, bool>> KeyPredicate<TSource, Tproperty>(
            Expression<Func<TSource, Tproperty>> keySelector, Tproperty comparisonValue)
        {
            return Expression.Lambda<Func<TSource, bool>>(
                Expression.Equal(keySelector.Body, Expression.Constant(comparisonValue)),
                keySelector.Parameters);
        }


        /// <summary>
        /// Si la propriété recherchée est de type IList<X>, on recherche alors si la liste contient ou pas un élément répondant au filtre
        /// Ex : la requête renvoya "tous les Clients qui ont des commandes non validées" si l'on précise le filtre suivant
        /// new Filtre("Commandes_UT.Valide", Op.Equals, false)
        /// Les commandes sont filtrées en se basant sur la propriété <Booléan> Valide.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="param"></param>
        /// <param name="filter"></param>
        /// <returns></returns>
        private static Expression ProcessListStatement<T>(ParameterExpression param, Filter filter)
        {
            Expression ex = null;
            Filter f = new Filter();
            // Splits at the first dot: for "Commandes_UT.Valide", n1 is "Commandes_UT", the
            // collection property looked up on T exactly as written, and n2 is "Valide" with any
            // "_UT" removed, used as the element's property. The copy f keeps the original
            // operation and value.
            string n1 = filter.PropertyName.Substring(0, filter.PropertyName.IndexOf("."));
            string n2 = filter.PropertyName.Substring(filter.PropertyName.IndexOf(".") + 1).Replace("_UT", string.Empty);
            f.Operation = filter.Operation;
            f.PropertyName = n2;
            f.Value = filter.Value;

            try
            {
                // Filter preparation
                // t => t.Orders.Any(o => o.Amount > 100)
                System.Reflection.MethodInfo processListStatementMethod = typeof(ExpressionBuilder).GetMethod("GetExpression", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic, null, new Type[] { typeof(ParameterExpression), typeof(Filter) }, null);
                // The element type is the first generic argument of the collection property's
                // type, e.g. Commande for IList<Commande>; a property type with no generic
                // argument makes this index throw, and the catch then returns null.
                var innerType = param.Type.GetProperty(n1).PropertyType.GetGenericArguments()[0];
                var p = Expression.Parameter(innerType, "e");
                var ugly = processListStatementMethod.MakeGenericMethod(innerType);
                var q = ugly.Invoke(null, new object[] { p, f });
                // The inner expression was built against p, so it becomes the body of e => ...
                // with delegate type Func<element, bool>.
                var lambda = Expression.Lambda(typeof(Func<,>).MakeGenericType(innerType, typeof(bool)), (Expression)q, p);

                // Takes the Enumerable.Any overload with two parameters (source and predicate) and
                // closes it over the element type, giving t.Commandes_UT.Any(e => e.Valide ==
                // false) for the documented example.
                var anyMethod = typeof(Enumerable).GetMethods()
                            .Where(m => m.Name == "Any" && m.GetParameters().Count() == 2)
                            .First()
                            .MakeGenericMethod(innerType);
                var listExp = GetMemberExpression(param, n1);
                ex = Expression.Call(anyMethod, listExp, lambda);
                return ex;
            }
            catch (Exception)
            {
                // Any failure in reflection or expression building gives null instead of an
                // exception.
                return null;
            }
        }


        /// <summary>
        /// Extension entry that forwards to the Expression overload, so the recursion can continue
        /// from member expressions and not only from parameters.
        /// </summary>
        public static MemberExpression GetMemberExpression(this ParameterExpression param, string propertyName)
        {
            return GetMemberExpression((Expression)param, propertyName);
        }
        static private MemberExpression GetMemberExpression(Expression param, string propertyName)
        {
            // Resolves a dotted path one segment per level: "Client.Adresse.Ville" on t yields
            // t.Client, then t.Client.Adresse, then t.Client.Adresse.Ville. PropertyOrField
            // accepts a property or a field at each step and throws if the name is neither.
            if (propertyName.Contains("."))
            {
                int index = propertyName.IndexOf(".");
                return GetMemberExpression(Expression.PropertyOrField(param, propertyName.Substring(0, index)), propertyName.Substring(index + 1));
            }
            else
                return Expression.PropertyOrField(param, propertyName);
        }


        /// <summary>
        /// Prefixes expr with null checks on every parent of memberName. For "A.B.C", the first
        /// pass adds t.A.B != null, and the recursive pass on "A.B" adds t.A != null, giving t.A !=
        /// null &amp;&amp; (t.A.B != null &amp;&amp; expr); AndAlso short-circuits, so a deeper
        /// member is read only when its parents exist. A name with no dot returns expr unchanged.
        /// </summary>
        public static Expression GetSafePropertyMember(ParameterExpression param, string memberName, Expression expr)
        {
            if (!memberName.Contains("."))
            {
                return expr;
            }

            int pos = memberName.LastIndexOf(".", StringComparison.InvariantCulture);
            var baseProperty = memberName.Substring(0, pos);

            var expr2 = Expression.AndAlso(Expression.NotEqual(GetMemberExpression(param, baseProperty), Expression.Constant(null)), expr);

            return GetSafePropertyMember(param, baseProperty, expr2);
        }



        /// <summary>
        /// Renvoi l'expression LINQ à partir d'un Filtre.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="param"></param>
        /// <param name="filter"></param>
        /// <returns></returns>
        private static Expression GetExpression<T>(ParameterExpression param, Filter filter)
        {
            // On prépare notre expression générique qui sera renvoyée par la fonction.
            Expression exp = null;

            // exp is assigned only as the last step of a successful case, so an unhandled
            // operation, a null or empty In list, an In element type not listed, or any exception
            // swallowed by the final catch all give null.
            ConstantExpression value = default(ConstantExpression);

            // On prépare le constructeur du filtre
            // t => {FilterPropertyName} . {Operator} ({FilterValue})
            try
            {
                // Filtre standard
                MemberExpression member = null;

                // Si la propriété du filtre est une liste, on traite le filtre différemment.
                if (filter.PropertyName.Contains("_UT"))
                    return ProcessListStatement<T>(param, filter);

                // On prépare la propriété du filtre
                member = GetMemberExpression(param, filter.PropertyName);


                // On prépare la constante, qui sera la valeur des filtres
                if (filter.Value != null)
                    value = Expression.Constant(filter.Value, Nullable.GetUnderlyingType(filter.Value.GetType()) ?? filter.Value.GetType());
                else
                    value = Expression.Constant(filter.Value);


                // On analyse l'opérateur du filtre pour savoir comment initialiser notre expression générique de renvoi.
                switch (filter.Operation)
                {
                    // Equality converts the value to the member's type first so that both operands
                    // of Equal share one type. Example: member int Age with value 30L:
                    // MyChangeType gives 30 as int, Constant makes an int constant, and the result
                    // is t.Age == 30.
                    case Op.Equals: // =  
                        {
                            if (filter.Value == null)
                                value = Constant(filter.Value, member.Type);
                            else
                                value = Constant(MyChangeType(filter.Value, member.Type), member.Type);


                            exp = Expression.Equal(member, value);
                            break;
                        }

                    case Op.NotEquals: //!=
                        {
                            if (filter.Value != null)
                            {
                                // For int, long or double values the test becomes
                                // member.CompareTo(value) != 0, with the value converted to the
                                // member's type; any other value, null included, falls through to
                                // a plain NotEqual against the constant built from the value's own
                                // type.
                                if (filter.Value.GetType() == typeof(int) || filter.Value.GetType() == typeof(long) || filter.Value.GetType() == typeof(double))
                                {
                                    // CompareTo is looked up on the member's type with a parameter
                                    // of that same type, e.g. int.CompareTo(int).
                                    MethodInfo method = member.Type.GetMethod("CompareTo", new[] { member.Type });
                                    ConstantExpression exp0 = Expression.Constant(MyChangeType(0, typeof(int)));
                                    value = Constant(filter.Value, member.Type);
                                    MethodCallExpression methodCall = Expression.Call(member, method, new Expression[] { value });
                                    return Expression.MakeBinary(ExpressionType.NotEqual, methodCall, exp0);
                                }
                            }

                            exp = Expression.NotEqual(member, value);
                            break;
                        }

                    case Op.GreaterThan: //>
                        {
                            if (filter.Value != null)
                            {
                                // String operands go through string.CompareTo, because
                                // Expression.GreaterThan has no operator for strings:
                                // "b".CompareTo("a") is 1, so "b" > "a" becomes 1 > 0, which is
                                // true. The same pattern serves >=, < and <= below.
                                if (filter.Value.GetType() == typeof(string))
                                {
                                    MethodInfo method = typeof(string).GetMethod("CompareTo", new[] { typeof(string) });
                                    ConstantExpression exp0 = Expression.Constant(MyChangeType(0, typeof(int)));
                                    MethodCallExpression methodCall = Expression.Call(member, method, new Expression[] { value });
                                    return Expression.MakeBinary(ExpressionType.GreaterThan, methodCall, exp0);
                                }
                            }

                            // Other values are converted to the member's type, so GreaterThan sees
                            // operands of matching types; the three ordering cases below do the
                            // same.
                            value = Constant(filter.Value, member.Type);

                            exp = Expression.GreaterThan(member, value);

                            break;
                        }

                    case Op.GreaterThanOrEqual: //>=
                        {
                            if (filter.Value != null)
                            {
                                if (filter.Value.GetType() == typeof(string))
                                {
                                    MethodInfo method = typeof(string).GetMethod("CompareTo", new[] { typeof(string) });
                                    ConstantExpression exp0 = Expression.Constant(MyChangeType(0, typeof(int)));
                                    MethodCallExpression methodCall = Expression.Call(member, method, new Expression[] { value });
                                    return Expression.MakeBinary(ExpressionType.GreaterThanOrEqual, methodCall, exp0);
                                }
                            }

                            value = Constant(filter.Value, member.Type);

                            exp = Expression.GreaterThanOrEqual(member, value);
                            break;
                        }

                    case Op.LessThan: //<
                        {
                            if (filter.Value != null)
                            {
                                if (filter.Value.GetType() == typeof(string))
                                {
                                    MethodInfo method = typeof(string).GetMethod("CompareTo", new[] { typeof(string) });
                                    ConstantExpression exp0 = Expression.Constant(MyChangeType(0, typeof(int)));
                                    MethodCallExpression methodCall = Expression.Call(member, method, new Expression[] { value });
                                    return Expression.MakeBinary(ExpressionType.LessThan, methodCall, exp0);
                                }
                            }

                            value = Constant(filter.Value, member.Type);

                            exp = Expression.LessThan(member, value);
                            break;
                        }

                    case Op.LessThanOrEqual: //<=
                        {
                            if (filter.Value != null)
                            {
                                if (filter.Value.GetType() == typeof(string))
                                {
                                    MethodInfo method = typeof(string).GetMethod("CompareTo", new[] { typeof(string) });
                                    ConstantExpression exp0 = Expression.Constant(MyChangeType(0, typeof(int)));
                                    MethodCallExpression methodCall = Expression.Call(member, method, new Expression[] { value });
                                    return Expression.MakeBinary(ExpressionType.LessThanOrEqual, methodCall, exp0);
                                }
                            }

                            value = Constant(filter.Value, member.Type);
                            exp = Expression.LessThanOrEqual(member, value);
                            break;
                        }

                    case Op.Contains:
                        // Contains, StartsWith and EndsWith call the cached string methods on the
                        // member, so the member must be a string; the value is converted to the
                        // member's type first.
                        value = Constant(filter.Value, member.Type);
                        exp = Expression.Call(member, containsMethod, value);
                        break;

                    case Op.StartsWith:
                        value = Constant(filter.Value, member.Type);
                        exp = Expression.Call(member, startsWithMethod, value);
                        break;

                    case Op.EndsWith:
                        value = Constant(filter.Value, member.Type);
                        exp = Expression.Call(member, endsWithMethod, value);
                        break;

                    case Op.Like:
                        // Like is an extension method located through GetExtensionMethod, so it is
                        // called statically with the member as its first argument.
                        MethodInfo LikeMethod = typeof(string).GetExtensionMethod("Like", typeof(string));
                        value = Constant(filter.Value, member.Type);
                        exp = Expression.Call(null, LikeMethod, member, value);
                        break;

                    case Op.In:
                        {
                            // In expects filter.Value to be a non-empty IList, and the run-time
                            // type of its first element decides which method is used.
                            if (filter.Value != null && ((IList)filter.Value).Count > 0)
                            {
                                switch (Type.GetTypeCode(((IList)filter.Value)[0].GetType()))
                                {
                                    case TypeCode.String:
                                        // Each branch except dates reassigns a shared static
                                        // MethodInfo field before building a static call with the
                                        // member as first argument; the date branch calls
                                        // InDateMethod as an instance method on the member.
                                        InStringMethod = typeof(string).GetExtensionMethod("Contains", typeof(IList<string>));
                                        return Expression.Call(null, InStringMethod, member, value);

                                    case TypeCode.DateTime:

                                        return Expression.Call(member, InDateMethod, value);

                                    case TypeCode.Int16:
                                    case TypeCode.Int32:
                                    case TypeCode.Int64:
                                        InLongMethod = member.Type.GetExtensionMethod("Contains", typeof(IList<long>));
                                        // Elements are converted to long in place, which changes
                                        // the filter's own Value list; the constant built next
                                        // wraps that same list, typed by its run-time type.
                                        for (int i = 0; i < ((IList)filter.Value).Count; i++)
                                            ((IList)filter.Value)[i] = Convert.ChangeType(((IList)filter.Value)[i], typeof(long));
                                        value = Expression.Constant(filter.Value);
                                        return Expression.Call(null, InLongMethod, member, value);

                                    case TypeCode.Decimal:

                                        InDecimalMethod = typeof(decimal).GetExtensionMethod("Contains", typeof(IList<decimal>));
                                        return Expression.Call(null, InDecimalMethod, member, value);

                                    case TypeCode.Double:
                                        InDoubleMethod = typeof(double).GetExtensionMethod("Contains", typeof(IList<double>));
                                        return Expression.Call(null, InDoubleMethod, member, value);
                                }
                            }
                            break;
                        }
                }
            }
            catch (Exception)
            {
            }

            return exp;
        }


        public static ConstantExpression Constant(object p_oValue, Type p_Type)
        {
            ConstantExpression value = null;
            // A non-nullable target uses Convert.ChangeType, e.g. (30L, typeof(int)) gives an int
            // constant 30. For a nullable target, a DateTime, int or long value becomes a constant
            // typed DateTime?, int? or long? according to the value's own type, and a null value
            // is typed by the target's underlying type when that is DateTime, int or long; any
            // other value or target type leaves the result null.
            Type valueUnderlyingType = Nullable.GetUnderlyingType(p_Type);
            if (valueUnderlyingType == null)
            {
                value = Expression.Constant(Convert.ChangeType(p_oValue, p_Type));
            }
            else
            {
                if (p_oValue != null)
                {
                    if (p_oValue.GetType() == typeof(DateTime))
                        value = Expression.Constant(NullableNewDate((DateTime)p_oValue), typeof(DateTime?));
                    else if (p_oValue.GetType() == typeof(int))
                        value = Expression.Constant(NullableNewInt((int)p_oValue), typeof(int?));
                    else if (p_oValue.GetType() == typeof(long))
                        value = Expression.Constant(NullableNewLong((long)p_oValue), typeof(long?));
                }
                else
                {
                    if (valueUnderlyingType == typeof(DateTime))
                        value = Expression.Constant(null, typeof(DateTime?));
                    else if (valueUnderlyingType == typeof(int))
                        value = Expression.Constant(null, typeof(int?));
                    else if (valueUnderlyingType == typeof(long))
                        value = Expression.Constant(null, typeof(long?));
                }
            }

            return value;
        }



        /// <summary>
        /// Systèmes qui ont été tailoré afin de réussir à convertir une valeur en type Nullable se type t. 
        /// </summary>
        /// <param name="p_Value"></param>
        /// <param name="p_Type"></param>
        public static object MyChangeType(object p_Value, Type p_Type)
        {
            // Non-nullable targets go through Convert.ChangeType, and null stays null. For
            // nullable targets, a DateTime value comes back as DateTime?, a long value as long?,
            // and an int value is converted to the underlying type and rewrapped by NullableNew,
            // e.g. (5, typeof(long?)) gives 5L; a value of any other type returns null.
            Type valueUnderlyingType = Nullable.GetUnderlyingType(p_Type);
            if (valueUnderlyingType == null)
            {
                if (p_Value != null)
                    return Convert.ChangeType(p_Value, p_Type);
                else return null;
            }

            else
            {
                if (p_Value != null)
                {
                    object t = Convert.ChangeType(p_Value, valueUnderlyingType);
                }

                if (p_Value == null)
                    return NullableNew(valueUnderlyingType);
                else
                    if (p_Value.GetType() == typeof(DateTime))
                    return NullableNewDate((DateTime)p_Value);
                else if (p_Value.GetType() == typeof(int))
                    return NullableNew(Convert.ChangeType(p_Value, valueUnderlyingType));
                else if (p_Value.GetType() == typeof(long))
                    return NullableNewLong((long)p_Value);
                else
                    return null;
            }

        }


        private static object NullableNew(object p_Value)
        {
            {
                // Dispatches on the boxed value's run-time type to the matching nullable wrapper;
                // types not listed are returned unchanged.
                if (p_Value.GetType() == typeof(DateTime))
                    return NullableNewDate((DateTime)p_Value);
                else if (p_Value.GetType() == typeof(short))
                    return NullableNewInt16((short)p_Value);
                else if (p_Value.GetType() == typeof(int))
                    return NullableNewInt32((int)p_Value);
                else if (p_Value.GetType() == typeof(long))
                    return NullableNewInt64((long)p_Value);
                else if (p_Value.GetType() == typeof(long))
                    return NullableNew((long)p_Value);
                else
                    return p_Value;
            }
        }


        /// <summary>
        /// These wrappers return typed nullable values, but once boxed as object they become the
        /// plain underlying value, so Constant passes the nullable type to Expression.Constant
        /// explicitly.
        /// </summary>
        private static DateTime? NullableNewDate(DateTime p_Value)
        {
            return new DateTime?(p_Value);
        }

        private static object NullableNewInt(int p_Value)
        {
            // An int argument takes the Int32 branch and yields an int?.
            if (p_Value.GetType() == typeof(short))
                return NullableNewInt16((short)p_Value);
            else if (p_Value.GetType() == typeof(int))
                return NullableNewInt32((int)p_Value);
            else if (p_Value.GetType() == typeof(long))
                return NullableNewInt64((long)p_Value);
            else
                return NullableNewInt64((long)p_Value);
        }


        private static short? NullableNewInt16(short p_Value)
        {
            return new Int16?(p_Value);
        }


        private static int? NullableNewInt32(int p_Value)
        {
            return new Int32?(p_Value);
        }

        private static long? NullableNewInt64(long p_Value)
        {
            return new Int64?(p_Value);
        }


        private static long? NullableNewLong(long p_Value)
        {
            return new Int64?(p_Value);
        }



        /// <summary>
        /// Renvoi le Expression LINQ formé à partir des 2 Filtres passés en paramètre
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="param"></param>
        /// <param name="filter1"></param>
        /// <param name="filter2"></param>
        /// <returns></returns>
        private static BinaryExpression GetExpression<T>(ParameterExpression param, Filter filter1, Filter filter2)
        {
            // Each filter is built on its own against the same parameter and the two are joined
            // with AndAlso, so filter2 is evaluated only when filter1 is true.
            Expression bin1 = GetExpression<T>(param, filter1);
            Expression bin2 = GetExpression<T>(param, filter2);
            return Expression.AndAlso(bin1, bin2);
        }

        /// <summary>
        /// String methods are resolved once when the type is initialized and reused by the
        /// Contains, StartsWith and EndsWith cases.
        /// </summary>
        static MethodInfo containsMethod = typeof(string).GetMethod("Contains", new Type[] { typeof(string) });
        static MethodInfo startsWithMethod = typeof(string).GetMethod("StartsWith", new Type[] { typeof(string) });
        static MethodInfo endsWithMethod = typeof(string).GetMethod("EndsWith", new Type[] { typeof(string) });
        private static readonly MethodInfo getValueOrDefault = typeof(DateTime?).GetMethod("GetValueOrDefault", new Type[0]);
        /// <summary>
        /// Shared mutable statics: the In case of GetExpression reassigns InStringMethod,
        /// InLongMethod, InDecimalMethod and InDoubleMethod each time it uses them, and those
        /// values are shared by every caller; InDateMethod is read as initialized.
        /// </summary>
        private static MethodInfo InStringMethod = typeof(string).GetMethod("Contains", new Type[] { typeof(string) });
        private static MethodInfo InDateMethod = typeof(DateTime).GetMethod("Contains", new Type[] { typeof(DateTime) });
        private static MethodInfo InLongMethod = typeof(System.Int64).GetMethod("Contains", new Type[] { typeof(Int64) });
        private static MethodInfo InDecimalMethod = typeof(Decimal).GetMethod("Contains", new Type[] { typeof(Decimal) });
        private static MethodInfo InDoubleMethod = typeof(double).GetMethod("Contains", new Type[] { typeof(double) });
    }
}
