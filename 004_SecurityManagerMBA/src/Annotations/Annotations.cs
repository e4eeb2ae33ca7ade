#region

using System;

#endregion

namespace SecurityManager.MBA.Annotations
{
    /// <summary>
    ///     Indicates the type of parameter assertion provided by a validation method.
    /// </summary>
    public enum AssertionConditionType
    {
        /// <summary>See <see cref="AssertionConditionAttribute" /></summary>
        IS_TRUE = 0,

        /// <summary>See <see cref="AssertionConditionAttribute" /></summary>
        IS_FALSE = 1,

        /// <summary>See <see cref="AssertionConditionAttribute" /></summary>
        IS_NULL = 2,

        /// <summary>See <see cref="AssertionConditionAttribute" /></summary>
        IS_NOT_NULL = 3
    }

    /// <summary>
    ///     Indicates how method, constructor invocation, or property access
    ///     over collection type affects the contents of the collection
    /// </summary>
    [Flags]
    public enum CollectionAccessType
    {
        /// <summary>Method does not use or modify content of the collection</summary>
        None = 0,

        /// <summary>Method only reads content of the collection but does not modify it</summary>
        Read = 1,

        /// <summary>Method can change content of the collection but does not add new elements</summary>
        ModifyExistingContent = 2,

        /// <summary>Method can add new elements to the collection</summary>
        UpdatedContent = ModifyExistingContent | 4
    }

    /// <summary>Specify reason for implicit usage of an element (class, method, field, etc)</summary>
    [Flags]
    public enum ImplicitUseKindFlags
    {
        /// <summary>Can be applied to any usage</summary>
        Default = Access | Assign | InstantiatedWithFixedConstructorSignature,

        /// <summary>Field, property, event, etc. are used (read, change or subscribe)</summary>
        Access = 1,

        /// <summary>Field, property is assigned</summary>
        Assign = 2,

        /// <summary>
        ///     Type is instantiated and it's instantiation site is highlighted properly (all constructor parameters
        ///     are highlighted for possibly unused)
        /// </summary>
        InstantiatedWithFixedConstructorSignature = 4,

        /// <summary>Type is instantiated but it's instantiation site is not highlighted properly</summary>
        InstantiatedNoFixedConstructorSignature = 8
    }

    /// <summary>Specify what is considered to be used implicitly and marked element</summary>
    [Flags]
    public enum ImplicitUseTargetFlags
    {
        /// <summary>
        ///     Element marked with attribute instance
        /// </summary>
        Default = Itself,

        /// <summary>
        ///     When applied to a target attribute, specifies a requirement for any type marked with
        ///     the target attribute
        /// </summary>
        Itself = 1,

        /// <summary>
        ///     When applied to a target attribute, specifies a requirement for any members of the type
        ///     marked with the target attribute
        /// </summary>
        Members = 2,

        /// <summary>
        ///     Indicates that markings apply to all members of the entity being marked:
        ///     When applied to a methods, parameters
        /// </summary>
        WithMembers = 3
    }
}
