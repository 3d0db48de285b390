using System;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.ServiceModel;


namespace GalraNo.Hie.Gateway.T63Services
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [ServiceContractAttribute(Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    public interface IT63Service
    {
        [System.ServiceModel.OperationContractAttribute(Action = "", ReplyAction = "*")]
        [System.ServiceModel.XmlSerializerFormatAttribute()]
        t63Response t63(t63Request1 request);
    }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum alertInfoCategory
    {
        Geo,

        Met,

        Safety,

        Security,

        Rescue,

        Fire,

        Health,

        Env,

        Transport,

        Infra,

        CBRNE,

        Other,
    }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum alertInfoCertainty
    {
        Observed,

        Likely,

        Possible,

        Unlikely,

        Unknown,
    }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum alertInfoResponseType
    {
        Shelter,

        Evacuate,

        Prepare,

        Execute,

        Monitor,

        None,
    }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum alertInfoSeverity
    {
        Extreme,

        Severe,

        Moderate,

        Minor,

        Unknown,
    }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum alertInfoUrgency
    {
        Immediate,

        Expected,

        Future,

        Past,

        Unknown,
    }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum alertMsgType {
        
        Alert,
        
        Update,
        
        Cancel,
        
        Ack,
        
        Error,
    }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum alertScope {
        
        Public,
        
        Restricted,
        
        Private,
    }

    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace = "urn:oasis:names:tc:emergency:cap:1.1")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum alertStatus {
        
        Actual,
        
        Exercise,
        
        System,
        
        Test,
        
        Draft,
    }

    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum statusValues {
        
        Actual,
        
        Exercise,
        
        System,
        
        Test,
    }

    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "urn:oasis:names:tc:emergency:EDXL:DE:1.0")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3053")]
    [System.SerializableAttribute()]
    public enum typeValues {
        
        Report,
        
        Update,
        
        Cancel,
        
        Request,
        
        Response,
        
        Dispatch,
        
        Ack,
        
        Error,
        
        SensorConfiguration,
        
        SensorControl,
        
        SensorStatus,
        
        SensorDetection,
    }
}
