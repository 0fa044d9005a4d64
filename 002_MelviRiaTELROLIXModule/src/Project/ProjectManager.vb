Imports System.Data.Common
Imports MelviRia.Database

Namespace Project


End Namespace
