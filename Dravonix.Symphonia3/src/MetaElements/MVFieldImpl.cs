using System;
using System.Resources;
using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Definition.SyntaxRules;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.MetaElements
{
    /// <summary>
    /// Implement operations available to be performed upon a field or composite of a message.  Attributes
    /// of this object generally reflect the current expansion of the element for which they are otherwise
    /// not evident (such as <see cref="MinRepeats"/> or <see cref="Required"/>). For composite fields
    /// a series of function to get field attributes that might have changed for the composite by reading
    /// <see cref="Composite"/> is provide and an indexing function into the composite, <see cref="this"/>.
    /// </summary>
    internal sealed class MVFieldImpl : IMVField
    {
        /// <summary>
        /// The message set resolves validation tables and shared composites by name.
        /// </summary>
        private MVMessageSetImpl m_msgSet;
        private FieldDefn m_field;
        // Specifics for this instance of the field

        // For flat and variable fields  m_instances is set only when the message dominates definition.
        // For example if there is a field.isRquired(indexes) call m_instances should not be null.
        // If m_instances is null, then use field.isRequired() as the methods in definitions handle instances if they exist.

        // For composite fields the composite, the field, the subfields, all have there own instances (unless composite dominates)
        // Need to look at the independent instances from these entities and see if the indexes match.

        // Recall that m_instances and m_indexes is used for all fields - both flat, variable and composite.  However,
        // for flat and variable fields, m_instances is set only when the message dominates definition.  For composite
        // fields, due to composite dominates syntax rules, this case can arise on a single unique instance of a composite
        // field but not all instances of the composite field.
        private FieldInstancesControl m_instances;
        /// <summary>
        /// The repeat index path that selects this instance; it is null when the field is built
        /// without instances, so any code that reads it must first check m_instances.
        /// </summary>
        private IntList m_indexes;
        private MVCompositeImpl m_composite=null;   // Null if not composite field

        /// <summary>
        /// The owning element is passed unchanged to duplicates.
        /// </summary>
        private IMVMessageElement m_parent;

        // Metatypes - either primitive/custom.  Only one of custom or array can be non-null.
        private MVCustomImpl m_custom=null; // Not null only for custom fields.
        /// <summary>
        /// Built on first request and then reused, so repeated calls to the accessors return the
        /// same wrapper.
        /// </summary>
        private MVArrayImpl m_array=null;   // Not null only for array fields.

        // Variable fields - these result is both a variable field and one of two result items: custom or composite or
        // an array.
        private VariableFieldImplInfo m_varField;

        // Advanced validation Rule
        private MVAdvancedValidationImpl m_advVal=null;

        // Simplified if composite is dominating syntax structure.
        private SyntaxRules m_syntaxRules;


        /// <summary>
        /// Return an exact duplicate of this object.
        /// </summary>
        /// <returns>The field object.</returns>
        internal MVFieldImpl GetDuplicate() { 
            // Both conditions are needed for the instance form: a non-null m_instances with an
            // empty index list falls back to the dominating constructor, which drops the
            // instances.
            if( this.m_instances!=null && this.m_indexes.Count>0 ) 
                return new MVFieldImpl( this.m_msgSet, this.m_field, this.m_instances, this.m_indexes, this.m_parent, this.m_syntaxRules);
            // The duplicate rebuilds its composite and does not keep the cached custom, array or
            // advanced-validation wrappers.
            return new MVFieldImpl( this.m_msgSet, this.m_field, this.m_parent, this.m_syntaxRules); 
        }

        #region IMVField Members

        /// <summary>
        /// Returns the name of the field.
        /// </summary>
        /// <remarks>
        /// Composite fields which are within a Segment will have a name of the form
        /// <c>SegmentName.CompositeDef.Field</c> so that composite fields which are common to several
        /// segments, can be distinguished uniquely and access their own set of attributes (such as required,
        /// optional, minimum length, maximum length, default ...).
        /// </remarks>
        public string Name { get { return m_field.name; } }

        /// <summary>
        /// Name of the messages definition file.
        /// </summary>
        public string MessageSetName { get { return m_msgSet.Name; } }

        /// <summary>
        /// Field is defined as hidden.
        /// </summary>
        public bool Hidden 
        { 
            get 
            { 
                // Instance data, when present, overrides the definition; the 0 passed with the
                // index list presumably marks the starting depth.
                if( m_instances!=null ) return m_instances.isHidden(m_indexes, 0);
                return m_field.Hidden;  // dominating
            }
        }

        /// <summary>
        /// Field is defined as required.
        /// </summary>
        public bool Required 
        {
            get 
            { 
                // The same pattern as Hidden: instance data is consulted first, then the
                // definition.
                if( m_instances!=null ) return m_instances.isRequired(m_indexes, 0);
                return m_field.Required;  // dominating
            }
        }

        /// <summary>
        /// Contains how this field is aligned - left right center then pad.
        /// </summary>
        /// <returns>The <see cref="Alignment"/> enumeration value.</returns>
        public Alignment Alignment { get { return m_field.alignment; } }

        /// <summary>
        /// Gets the minimum length - 0 if unlimited.
        /// </summary>
        public int MinLength 
        { 
            get 
            {
                // Both paths may return 0, which the summary treats as unlimited.
                if( m_instances!=null ) return m_instances.getMinLength(m_indexes, 0);
                return m_field.MinLength; // dominating
            }
        }

        /// <summary>
        /// Gets the maximum length - 0 if unlimited.
        /// </summary>
        public int MaxLength 
        { 
            get 
            { 
                if( m_instances!=null ) return m_instances.getMaxLength(m_indexes, 0);
                return m_field.MaxLength; // dominating
            }
        }

        /// <summary>
        /// Gets the minimum number of repeats - 1 if not a repeatable field.
        /// </summary>
        public int MinRepeats { get { return m_field.minRepeat; } }

        /// <summary>
        /// Gets the maximum number of repeats - unlimited if -1.  Always 1 for non-repeatable fields.
        /// </summary>
        public int MaxRepeats { get { return this.m_field.maxRepeat; } }

        /// <summary>
        /// Does this field represent a composite.
        /// </summary>
        public bool IsComposite { get { return FieldDefn.FieldType.Composite == this.m_field.fieldType; } }

        /// <summary>
        /// Does this field represent a variable type field.
        /// </summary>
        public bool IsVariableTypeField { get { return FieldDefn.DataType.Variable == this.m_field.dataType; } }


        /// <summary>
        /// Gets the <see cref="MetaType"/> of the fields's data type.
        /// </summary>
        public MetaType MetaType
        {
            get 
            { 
                // A variable field that currently resolves to a composite still reports Field
                // here, because only the static field type is checked.
                if( IsComposite ) return MetaType.Composite;
                return MetaType.Field;
            }
        }

        /// <summary>
        /// Gets the datatype of this field.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field is a composite (check this via <see cref="IsComposite"/>).</exception>
        public DataType Datatype 
        {
            get 
            { 
                // The check uses the static field type, so a variable field that resolved to a
                // composite gets its MetaDataType instead of this exception.
                if( FieldDefn.FieldType.Composite==m_field.fieldType ) throw new InvalidOperationException( "Composite field does not have a simple datatype" );
                return m_field.MetaDataType;
            }
        }

        /// <summary>
        /// Gets the default value - will be the 0 length string if there is no default value.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field is a composite (check this via <see cref="IsComposite"/>).</exception>
        public string DefaultValue
        {
            get 
            { 
                if( FieldDefn.FieldType.Composite==m_field.fieldType ) throw new InvalidOperationException( "Composite field does not have a default value" );
                if( m_instances!=null ) return m_instances.getDefaultValue(m_indexes, 0);
                return m_field.DefaultValue; // dominating
            }
        }

        /// <summary>
        /// Gets the validation table or null if none.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field is a composite (check this via <see cref="IsComposite"/>).</exception>
        public IMVValidationTable ValidationTable 
        { 
            get 
            { 
                if( FieldDefn.FieldType.Composite==m_field.fieldType ) throw new InvalidOperationException( "Composite field does not have a validation table" );

                ValidationTableDefn tbl = null;
                if( m_instances!=null ) tbl = m_instances.getValidationTable(m_indexes, 0);
                else                    tbl = m_field.ValidationTable; // dominating
                // The table is looked up again by name in the message set, so the caller gets the
                // set's shared view rather than a wrapper made for this field.
                if( null!=tbl ) return m_msgSet.GetValidationTable( tbl.Name );
                return null;
            }
        }

        /// <summary>
        /// Gets the <see cref="IMVComposite"/> component of this field.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field is NOT a composite (check this via <see cref="IsComposite"/>).</exception>
        public IMVComposite Composite 
        { 
            get 
            { 
                if( FieldDefn.FieldType.Composite != this.m_field.fieldType ) throw new InvalidOperationException( "This field is not a composite" );
                // This can be null when the message set has no composite under the definition's
                // name.
                return m_composite;
            }
        }

        /// <summary>
        /// Returns the final type of this variable type field.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field is not variable per check via <see cref="IsVariableTypeField"/>.</exception>
        public VariableTypeField VariableType 
        {
            get 
            { 
                if( FieldDefn.DataType.Variable != this.m_field.dataType ) throw new InvalidOperationException( "Field is not variable type" );
                // While no variable-field info has been attached through InitVariableField, the
                // type defaults to Basic.
                if( m_varField!=null ) 
                    return ((VariableFieldImplInfo)m_varField).CurrentFieldType;
                return VariableTypeField.Basic; // default is of basic type.
            }
        }

        /// <summary>
        /// Returns the basic datatype for this variable field once the basic type has been determined.
        /// </summary>
        public DataType VariableDataType 
        {
            get 
            { 
                if( FieldDefn.DataType.Variable != this.m_field.dataType ) throw new InvalidOperationException( "Field is not variable type" );
                if( m_varField!=null ) 
                {
												// The checks run in order: composite throws, array
												// maps to DataType.Array, and only custom or basic
												// types go on to the data type mapping below.
												if( VariableTypeField.Composite==((VariableFieldImplInfo)this.m_varField).CurrentFieldType ) throw new InvalidOperationException( "Variable field is currently a composite" );
												if( VariableTypeField.Array==((VariableFieldImplInfo)this.m_varField).CurrentFieldType ) return DataType.Array;
                    FieldDefn.DataType dt;
												if( VariableTypeField.Custom==((VariableFieldImplInfo)this.m_varField).CurrentFieldType ) dt = ((VariableFieldImplInfo)m_varField).PrimitiveType.BaseType;
                    else dt = ((VariableFieldImplInfo)m_varField).BasicType;
                    // Messy cast - we'll see what results...
                    if( FieldDefn.DataType.BinaryMIME==dt || FieldDefn.DataType.BinaryUU==dt || FieldDefn.DataType.BinaryHex==dt) return DataType.Binary;
                    // Definition-level data types with no public counterpart are folded into their
                    // nearest public type before the plain enum cast.
                    if( FieldDefn.DataType.HipaaLong==dt ) return DataType.Long;
                    if( FieldDefn.DataType.HipaaDouble==dt ) return DataType.Double;
                    if( FieldDefn.DataType.QuotedString==dt ) return DataType.String;
                    // The cast relies on the remaining FieldDefn.DataType values having the same
                    // numeric values as DataType.
                    return (DataType) dt; // what is left is all ok to cast...
                }
                // Until a type has been determined, a variable field is reported as a string.
                return DataType.String; // default is a string until otherwise told...                                    
            }
        }

        /// <summary>
        /// Returns current composite object for an already determined variable type composite field.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field is not a variable type (<see cref="IsVariableTypeField"/>) or the type has not been determined yet.</exception>
        /// <remarks>
        /// Both the comoposite object returned by the composite implementaion of the IMVComposite [syntax actaully not obtained] and 
        /// the indexed composite returned should be used - they are not distinctly equal. 
        /// </remarks>
        public IMVComposite VariableCompositeType 
        {
            get 
            {
                if( FieldDefn.DataType.Variable != this.m_field.dataType ) throw new InvalidOperationException( "Field is not variable type" );
                if( m_varField!=null ) 
                {
                    if( VariableTypeField.Composite != ((VariableFieldImplInfo)this.m_varField).CurrentFieldType ) throw new InvalidOperationException( "Variable field is not a composite" );
                    
                    // Each read builds a new composite and overwrites m_composite, so two reads do
                    // not return the same object; the choice follows the same order as
                    // CreateComposite.
                    if( m_instances!=null )
                        m_composite = new MVCompositeImpl( this.m_msgSet, m_varField.CompositeType, this.m_instances, m_indexes, m_varField.CompositeType.SyntaxRules );
                    else if( m_field.hasInstances && m_field.Instances.IsAnyInstanceData )
                        m_composite = new MVCompositeImpl( this.m_msgSet, m_varField.CompositeType, this.m_field.Instances, m_indexes, m_varField.CompositeType.SyntaxRules );
                    else if( m_varField.CompositeType.SyntaxRules!=null )
                        m_composite = new MVCompositeImpl( this.m_msgSet, m_varField.CompositeType, this.m_field.Instances, m_indexes, m_varField.CompositeType.SyntaxRules );
                    else
                        m_composite = (MVCompositeImpl) m_msgSet.GetComposite( m_varField.CompositeType.Name );  
                    return m_composite;
                }
                // This is reached when the field is of variable type but no variable-field info
                // has been attached yet.
                throw new InvalidOperationException( "Internal error" );
            }
        }

        /// <summary>
        /// Gets the validator interface of a custom type if it was determined.  Is not null only when a field
        /// is determined to be of custom type via the data type being determined via instances or the field
        /// being of custom type.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field is not custom primitive or custom primitive determined because of a variable field.</exception>
        public IMVCustom VariableCustomType 
        {
            get 
            { 
                // This is reached for fields that are neither custom nor variable, and for
                // variable fields whose type has not been resolved.
                if( FieldDefn.DataType.Custom != this.m_field.dataType && FieldDefn.DataType.Variable != this.m_field.dataType || 
                    FieldDefn.DataType.Variable==this.m_field.dataType && m_varField==null ) throw new InvalidOperationException( "Field is not a custom primitive type" );
                // The inner check is always true when the outer one holds, so a variable field
                // that resolved to something other than custom always throws.
                if( FieldDefn.DataType.Variable == this.m_field.dataType && VariableTypeField.Custom != m_varField.CurrentFieldType )
                    if( FieldDefn.DataType.Custom != this.m_field.dataType )
                        throw new InvalidOperationException( "Field is not a custom primitive type" );

                // The wrapper is cached on first use, so a later change to the variable type does
                // not replace a custom wrapper that already exists.
                if( m_custom==null )
                {
                    if( FieldDefn.DataType.Variable == this.m_field.dataType )
                        m_custom = new MVCustomImpl( m_field, m_varField.PrimitiveType );
                    else                
                        m_custom = new MVCustomImpl( m_field, m_field.primitiveType );
                }

                return m_custom;
            }
        }

        /// <summary>
        /// Gets the validator interface of an array type if it was determined.  Is not null only when a field
        /// is determined to be of array type via the data type being determined via instances or the field
        /// being of array type.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field is not array type or array type determined because of a variable field.</exception>
        public IMVArray VariableArrayType 
        {
            get 
            {
                // The same gating as VariableCustomType, applied to array types.
                if( FieldDefn.DataType.Array != this.m_field.dataType && FieldDefn.DataType.Variable != this.m_field.dataType || 
                    FieldDefn.DataType.Variable==this.m_field.dataType && m_varField==null ) throw new InvalidOperationException( "Field is not a custom array type" );
                if( FieldDefn.DataType.Variable == this.m_field.dataType && VariableTypeField.Array != m_varField.CurrentFieldType )
                    if( FieldDefn.DataType.Array != this.m_field.dataType )
                        throw new InvalidOperationException( "Field is not a custom array type" );

                // The cache is built once; a variable field keeps the array type that was current
                // on first access.
                if( m_array==null )
                {
                    if( FieldDefn.DataType.Variable == this.m_field.dataType )
                        m_array = new MVArrayImpl( m_field, m_varField.ArrayType );
                    else                
                        m_array = new MVArrayImpl( m_field, m_field.arrayType );
                }
                return m_array;
            }
        }

        /// <summary>
        /// Returns the situational rule for this field if one exists.
        /// </summary>
        public string SituationalRule
        {
            get
            {
                if( !HasSituationalRule ) throw new InvalidOperationException( "Field does not have a situational rule" );
                // HasSituationalRule has already guaranteed that m_instances and the condition are
                // not null.
                BooleanExpression be = m_instances.getCondition(m_indexes, 0);
                return be.generateEquation();
            }
        }

        /// <summary>
        /// Returns the advanced validation rules for this field if any.
        /// </summary>
        /// <exception cref="InvalidOperationException">If this field does not have an advanced validation rule.</exception>
        public IMVAdvancedValidation AdvancedValidationRules
        {
            get
            {
                if( !HasAdvancedValidationRules ) throw new InvalidOperationException( "Field does not have advanced validation rules" );
                // Built on first use and reused afterwards.
                if( m_advVal==null )
                {
                    // Create this lazily.
                    AdvancedValidation av = m_instances.getAdvancedValidation(m_indexes, 0);
                    // The rule object comes from the instance data selected by this field's
                    // indexes.
                    m_advVal = new MVAdvancedValidationImpl( av );
                }
                return m_advVal;
                
            }
        }

        #endregion IMVField Members

        /// <summary>
        /// Constructs a dominating syntax field.
        /// </summary>
        internal MVFieldImpl( MVMessageSetImpl msgSet, FieldDefn field, IMVMessageElement parent, SyntaxRules syntaxRules ) 
        {
            // m_instances and m_indexes stay null in this form, so every attribute read falls back
            // to the field definition.
            this.m_msgSet = msgSet;
            this.m_field = field;
            this.m_parent = parent;
            this.m_syntaxRules = syntaxRules;
            this.m_array = null;
            this.m_custom = null;
            this.m_advVal = null;

            // Composite? if so construct that.
            if( field.fieldType == FieldDefn.FieldType.Composite ) CreateComposite( syntaxRules );
        }
        /// <summary>
        /// Constructs a field which is not dominating and has syntax rule flags.
        /// </summary>
        internal MVFieldImpl( MVMessageSetImpl msgSet, FieldDefn field, FieldInstancesControl instances, IntList lstIndexes, 
            IMVMessageElement parent, SyntaxRules syntaxRules ) 
        {
            // The index list is copied, so later changes to the caller's list do not affect this
            // field.
            this.m_msgSet = msgSet;
            this.m_field = field;
            this.m_instances = instances;
            this.m_indexes = new IntList();
            this.m_parent = parent;
            this.m_syntaxRules = syntaxRules;
            this.m_array = null;
            this.m_custom = null;
            this.m_advVal = null;
            // The indexes are copied before CreateComposite, because the composite is built from
            // m_indexes.
            for( int i=0;i<lstIndexes.Count;i++ ) this.m_indexes.AddTail(lstIndexes[i]);

            // Composite? if so construct that.
            if( field.fieldType == FieldDefn.FieldType.Composite ) CreateComposite( syntaxRules );
        }
        /// <summary>
        /// This must be called before the Variable* accessors are used; otherwise they report Basic
        /// or String, or throw.
        /// </summary>
        internal void InitVariableField( VariableFieldImplInfo varFldInfo ) { m_varField = varFldInfo; }

        /// <summary>
        /// Construct a composite component of a field that is of composite type.  This composite implementation
        /// is constructed either by an instance block present in the associated field, a global composite instance
        /// block supplied in the message file at the end of the definitions or the composite definition itself.
        /// </summary>
        public void CreateComposite( SyntaxRules syntaxRules )
        {
            // Per-message instances win over the field's own instances, which win over syntax
            // rules, and only when none of these apply is the shared composite reused.
            if( this.m_instances!=null ) 
            {
                // Cases 1 and 2 differ only in the syntaxRules argument, which is null in case 1.
                if( syntaxRules==null )
                {
                    // Case 1
                    this.m_composite = new MVCompositeImpl( m_msgSet, m_field.composite, m_instances, m_indexes, null );
                }
                else
                {
                    // Case 2
                    this.m_composite = new MVCompositeImpl( m_msgSet, m_field.composite, m_instances, m_indexes, syntaxRules );
                }
            }
            else
            {
                // m_field.Instances is dereferenced without a null check, so the definition must
                // always supply an instance block.
                if( m_field.Instances.IsAnyInstanceData )
                {
                    if( syntaxRules==null )
                    {
                        // Case 3
                        m_composite = new MVCompositeImpl( m_msgSet, m_field.composite, m_field.Instances, m_indexes, null );
                    }
                    else
                    {
                        // Case 4 -dominating fancy syntax rule(s).
                        m_composite = new MVCompositeImpl( m_msgSet, m_field.composite, m_field.Instances, m_indexes, syntaxRules ); 
                    }                        
                }
                else
                {
                    // Syntax rules force a private composite even when no instance data exists,
                    // because the shared one cannot carry these rules.
                    if( syntaxRules!=null )
                    {
                        // Case 6
                        m_composite = new MVCompositeImpl( m_msgSet, m_field.composite, m_field.Instances, m_indexes, syntaxRules );
                    }
                    else
                    {
                        // There is NO instancing associated with this object.
                        // Case 8
                        m_composite = (MVCompositeImpl) m_msgSet.GetComposite( m_field.composite.Name );  
                    }
                }            
            }
        }

        #region Convinence Methods for a Reusable - Yet encapsulated package
        /// <summary>
        /// Check if we have a situational rule associated with this field
        /// </summary>
        public bool HasSituationalRule { get { return m_instances!=null && m_instances.getCondition(this.m_indexes,0)!=null; } }

        /// <summary>
        /// Check if this field has advanced validations rules.
        /// </summary>
        public bool HasAdvancedValidationRules { get { return m_instances!=null && m_instances.getAdvancedValidation(this.m_indexes,0)!=null; } }

        /// <summary>
        /// Does this field expect a field termination or presence indicator.
        /// </summary>
        public bool HasFieldPresenceIndicator { get { return m_field.ExpectsPresenceIndicator; } }

        #endregion

    } // class MVFieldImpl

}
