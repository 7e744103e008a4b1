/*
 * Exposes permission rows and security items as deferred queries over a database context that the
 * repository owns and disposes, so results must be enumerated before Dispose.
 */
using System;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
	public class PermissionsRepository : IPermissionsRepository, IDisposable
	{
		private CoreDbContext m_Context;

		public PermissionsRepository(CoreDbContext context)
		{
			m_Context = context;
		}

		public IQueryable<PermissionDto> GetPermissions()
		{
			// These are inner joins, so a group permission yields one row per user in its group.
			// Groups without users, or without a security group row, yield nothing.
			return (from gp in m_Context.GroupPermissions
				join sg in m_Context.SecurityGroups on gp.group_id equals sg.group_id
				join ugx in m_Context.UserGroupXrefs on sg.group_id equals ugx.group_id
				select new PermissionDto()
				{
					user_id = ugx.user_id,
					group_id = gp.group_id,
					practice_id = sg.practice_id,
					enterprise_id = sg.enterprise_id,
					seqno = gp.seqno,
					info = gp.info
				});
		}
		
		public IQueryable<SecurityItem> GetSecurityItems()
		{
			// Returns the context's set itself, so callers can compose further filters onto it.
			return m_Context.SecurityItems;
		}
		
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		private void Dispose(bool disposing)
		{
			if (!disposing)
			{
				return;
			}
			
			if (m_Context != null)
			{
				m_Context.Dispose();
				m_Context = null;
			}
		}
	}
}
