' Defines the operation kinds that are exchanged as XML values in the web service's namespace.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace K1DRM
    
    ''' <summary>
    ''' With no XmlEnum attributes, XML serialization writes each member by its own name, for
    ''' example cSELECT.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://localhost/K1/DRM")>  _
    Public Enum Methods
        
        cSELECT
        
        cSEARCH
        
        cADD
        
        cMODIFY
        
        cDELETE
        
        cPROCESS
        
        cMOVE
        
        cSORT
        
        cREQUEST
        
        cPRINT
        
        cVIEW
        
        cCLONE
        
        cSAVEAS
        
        cIMPORT
        
        cEXTERNALID
        
        cBARCODE
        
        cMETADATA
        
        cRANGE
        
        cSAVESEARCH
        
        cREPLAY
        
        cEXPORT
        
        cNEWPART
        
        ''' <summary>
        ''' With no explicit values, the members are numbered from cSELECT = 0 to cBOOLEAN = 22.
        ''' Inserting a member earlier in the list shifts every later integer value.
        ''' </summary>
        cBOOLEAN
    End Enum
End Namespace
